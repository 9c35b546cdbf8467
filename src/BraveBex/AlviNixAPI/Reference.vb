Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' SOAP client for the monitoring service. Each operation has a blocking form and an Async
        ''' form that reports through a matching Completed event. Each operation also keeps its own
        ''' callback field.
        ''' </summary>
        Private SetAvailableOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Stays Nothing until the first GetBatchAsync call on this instance. The blocking GetBatch
        ''' never reads or sets it, so it says nothing about whether any call has been made.
        ''' </summary>
        Private GetBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled by SetBatchAsync on first use and kept afterwards, so one delegate serves every
        ''' SetBatch request started on this instance, including ones still pending at the same
        ''' time.
        ''' </summary>
        Private SetBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Paired only with OnGetBatchQtyOperationCompleted. Keeping the delegate in a field means
        ''' later GetBatchQtyAsync calls reuse it instead of creating a new one each time.
        ''' </summary>
        Private GetBatchQtyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Set lazily by SetBatchQtyAsync. A value here shows only that an async call was started
        ''' once, not that one is in flight.
        ''' </summary>
        Private SetBatchQtyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the delegate GetBlockAsync passes to InvokeAsync. The base class calls it once per
        ''' finished request, whether that request succeeded, failed or was cancelled.
        ''' </summary>
        Private GetBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Like the other callback fields, this one is filled by SetKeepAliveAsync on first use and
        ''' never cleared, not even by CancelAsync.
        ''' </summary>
        Private SetKeepAliveOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCncOperatorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Used only by SetCncOperatorAsync. The blocking SetCncOperator goes through Invoke and
        ''' returns or throws directly, so it has no callback.
        ''' </summary>
        Private SetCncOperatorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Raised from OnSetAvailableOperationCompleted with plain AsyncCompletedEventArgs, because
        ''' the async SetAvailable path gives back no value.
        ''' </summary>
        Public Event SetAvailableCompleted As SetAvailableCompletedEventHandler
        
        ''' <summary>
        ''' Only handlers attached when OnGetBatchOperationCompleted runs are called. A handler
        ''' added after a reply has been processed never sees that reply.
        ''' </summary>
        Public Event GetBatchCompleted As GetBatchCompletedEventHandler
        
        Public Event SetBatchCompleted As SetBatchCompletedEventHandler
        
        ''' <summary>
        ''' A handler receives GetBatchQtyCompletedEventArgs built from the reply's whole results
        ''' array, together with error, cancellation and userState.
        ''' </summary>
        Public Event GetBatchQtyCompleted As GetBatchQtyCompletedEventHandler
        
        Public Event SetBatchQtyCompleted As SetBatchQtyCompletedEventHandler
        
        ''' <summary>
        ''' Like GetBatchCompleted, this event passes the raw results array into its own event-args
        ''' type, here GetBlockCompletedEventArgs.
        ''' </summary>
        Public Event GetBlockCompleted As GetBlockCompletedEventHandler
        
        Public Event SetBlockCompleted As SetBlockCompletedEventHandler
        
        ''' <summary>
        ''' SetKeepAlive returns no value, so a handler learns of success only when Error is Nothing
        ''' and Cancelled is False.
        ''' </summary>
        Public Event SetKeepAliveCompleted As SetKeepAliveCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per finished GetCncOperatorAsync call, with the reply's results array passed
        ''' into GetCncOperatorCompletedEventArgs.
        ''' </summary>
        Public Event GetCncOperatorCompleted As GetCncOperatorCompletedEventHandler
        
        Public Event SetCncOperatorCompleted As SetCncOperatorCompletedEventHandler
        
        ''' <summary>
        ''' inCncName and inValue go into the argument array in parameter order. This path unpacks
        ''' no return value, and all of its results reach the caller through SetAvailableCompleted.
        ''' </summary>
        Public Overloads Sub SetAvailableAsync(ByVal inCncName As String, ByVal inValue As Boolean, ByVal userState As Object)
            If (Me.SetAvailableOperationCompleted Is Nothing) Then
                ' The callback delegate is created once, on the first async call, and reused for
                ' every later call on this instance.
                Me.SetAvailableOperationCompleted = AddressOf Me.OnSetAvailableOperationCompleted
            End If
            ' Errors are not thrown here. They come back through the Completed event's Error
            ' property. userState identifies this call for CancelAsync, and the base class rejects
            ' a second pending call that uses the same non-Nothing userState.
            Me.InvokeAsync("SetAvailable", New Object() {inCncName, inValue}, Me.SetAvailableOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each finished SetAvailableAsync request, with arg holding the
        ''' InvokeCompletedEventArgs supplied by the base class.
        ''' </summary>
        Private Overloads Sub OnSetAvailableOperationCompleted(ByVal arg As Object)
            ' SetAvailableCompletedEvent is the backing field VB creates for the event, and
            ' Nothing means no handler is attached. In that case the outcome, including any error,
            ' is dropped.
            If (Not (Me.SetAvailableCompletedEvent) Is Nothing) Then
                ' The cast throws InvalidCastException for any other argument type. In this class
                ' the delegate is handed only to InvokeAsync, which supplies this type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled is True when CancelAsync was called with this request's userState
                ' before it finished. Error holds any SOAP fault or transport exception.
                RaiseEvent SetAvailableCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' In Literal/Wrapped style the request body is a single element named after the method,
        ''' holding one child element per parameter, each named after that parameter. Renaming
        ''' inCncName therefore changes the message the service receives. The first string is sent
        ''' as the SOAPAction header and must match the service's action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBatch", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBatch(ByVal inCncName As String) As String
            ' Invoke finds this method's SOAP settings through the name string, so the string must
            ' stay equal to the method name. The array is matched to the parameters by position,
            ' so its order must follow the parameter list.
            Dim results() As Object = Me.Invoke("GetBatch", New Object() {inCncName})
            ' The reply's return value is the first element of the results array.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetBatchAsync(ByVal inCncName As String)
            ' Passes Nothing as userState, so the Completed handler receives no caller state.
            Me.GetBatchAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The argument array must match GetBatch's parameter list, because both forms map onto the
        ''' same SOAP method named by the string.
        ''' </summary>
        Public Overloads Sub GetBatchAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetBatchOperationCompleted Is Nothing) Then
                Me.GetBatchOperationCompleted = AddressOf Me.OnGetBatchOperationCompleted
            End If
            ' InvokeAsync returns at once. The reply, fault or cancellation arrives later through
            ' OnGetBatchOperationCompleted.
            Me.InvokeAsync("GetBatch", New Object() {inCncName}, Me.GetBatchOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnGetBatchOperationCompleted(ByVal arg As Object)
            ' The base class posts this callback through the synchronization context captured when
            ' the call started. Handlers for calls started on a Windows Forms UI thread therefore
            ' run on that thread.
            If (Not (Me.GetBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed whole. As in the blocking GetBatch, its first element is the
                ' returned string.
                RaiseEvent GetBatchCompleted(Me, New GetBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uses the same wrapped, literal settings as GetBatch. Here the request element carries
        ''' two children, inCncName followed by inValue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetBatch", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetBatch(ByVal inCncName As String, ByVal inValue As String)
            ' This blocks until the service replies. A SOAP fault or network failure is thrown to
            ' the caller, unlike the Async form, which reports it through the event.
            Me.Invoke("SetBatch", New Object() {inCncName, inValue})
        End Sub
        
        ''' <summary>
        ''' Every call through this overload uses Nothing as userState, so their Completed events
        ''' cannot be told apart by UserState.
        ''' </summary>
        Public Overloads Sub SetBatchAsync(ByVal inCncName As String, ByVal inValue As String)
            Me.SetBatchAsync(inCncName, inValue, Nothing)
        End Sub
        
        Public Overloads Sub SetBatchAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetBatchOperationCompleted Is Nothing) Then
                Me.SetBatchOperationCompleted = AddressOf Me.OnSetBatchOperationCompleted
            End If
            ' Both values are boxed into the Object array. A Nothing inValue is passed along
            ' unchanged for the serializer to handle.
            Me.InvokeAsync("SetBatch", New Object() {inCncName, inValue}, Me.SetBatchOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called once for each finished SetBatchAsync request, on the same synchronization context
        ''' rule as the other completion callbacks.
        ''' </summary>
        Private Overloads Sub OnSetBatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Set operations return no value, so the plain AsyncCompletedEventArgs carries
                ' only error, cancellation and userState.
                RaiseEvent SetBatchCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBatchQty", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBatchQty(ByVal inCncName As String) As Integer
            ' A SOAP fault is thrown from Invoke as a SoapException before results is assigned. If
            ' results(0) is Nothing, the following CType gives 0 instead of throwing, because VB
            ' converts Nothing to a value type's default.
            Dim results() As Object = Me.Invoke("GetBatchQty", New Object() {inCncName})
            ' The Integer return type makes the serializer read the reply as xs:int, and this
            ' CType only unboxes the value.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetBatchQtyAsync(ByVal inCncName As String)
            ' Delegates to the two-argument overload with Nothing as userState, so these calls are
            ' not told apart by state.
            Me.GetBatchQtyAsync(inCncName, Nothing)
        End Sub
        
        Public Overloads Sub GetBatchQtyAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetBatchQtyOperationCompleted Is Nothing) Then
                Me.GetBatchQtyOperationCompleted = AddressOf Me.OnGetBatchQtyOperationCompleted
            End If
            ' The single inCncName element matches GetBatchQty's one parameter, so the blocking
            ' and async forms send the same request body.
            Me.InvokeAsync("GetBatchQty", New Object() {inCncName}, Me.GetBatchQtyOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnGetBatchQtyOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBatchQtyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler reads the count from the event args. The blocking GetBatchQty's
                ' conversion to Integer does not run on this path.
                RaiseEvent GetBatchQtyCompleted(Me, New GetBatchQtyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' inValue is boxed and written as an integer element. Zero and negative values are sent as
        ''' given, because nothing here checks the range.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetBatchQty", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetBatchQty(ByVal inCncName As String, ByVal inValue As Integer)
            Me.Invoke("SetBatchQty", New Object() {inCncName, inValue})
        End Sub
        
        Public Overloads Sub SetBatchQtyAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Passes Nothing as userState, like the other short overloads.
            Me.SetBatchQtyAsync(inCncName, inValue, Nothing)
        End Sub
        
        Public Overloads Sub SetBatchQtyAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            If (Me.SetBatchQtyOperationCompleted Is Nothing) Then
                Me.SetBatchQtyOperationCompleted = AddressOf Me.OnSetBatchQtyOperationCompleted
            End If
            ' Argument order follows SetBatchQty's parameter list: inCncName first, then inValue.
            Me.InvokeAsync("SetBatchQty", New Object() {inCncName, inValue}, Me.SetBatchQtyOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnSetBatchQtyOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetBatchQtyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event carries only outcome data, because SetBatchQty has no return value.
                RaiseEvent SetBatchQtyCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The return type is Long, unlike GetBatchQty's Integer, so the serializer reads a 64-bit
        ''' value from the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBlock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBlock(ByVal inCncName As String) As Long
            ' As in GetBatchQty, a Nothing in results(0) becomes 0 after CType. A returned 0
            ' therefore cannot show on its own whether the reply carried a value.
            Dim results() As Object = Me.Invoke("GetBlock", New Object() {inCncName})
            ' Long maps to xs:long on the wire, so block values outside Integer range come through
            ' intact.
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub GetBlockAsync(ByVal inCncName As String)
            ' Passes Nothing as userState to the full overload.
            Me.GetBlockAsync(inCncName, Nothing)
        End Sub
        
        Public Overloads Sub GetBlockAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetBlockOperationCompleted Is Nothing) Then
                Me.GetBlockOperationCompleted = AddressOf Me.OnGetBlockOperationCompleted
            End If
            ' The reply's Long is not converted on this path. Callers read it through
            ' GetBlockCompletedEventArgs in the GetBlockCompleted handler.
            Me.InvokeAsync("GetBlock", New Object() {inCncName}, Me.GetBlockOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnGetBlockOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBlockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array goes into GetBlockCompletedEventArgs unchanged.
                RaiseEvent GetBlockCompleted(Me, New GetBlockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' inValue keeps the full 64-bit range. For example, 5000000000 goes out as it is, which an
        ''' Integer parameter could not hold.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetBlock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetBlock(ByVal inCncName As String, ByVal inValue As Long)
            Me.Invoke("SetBlock", New Object() {inCncName, inValue})
        End Sub
        
        Public Overloads Sub SetBlockAsync(ByVal inCncName As String, ByVal inValue As Long)
            ' Uses Nothing as userState, so overlapping calls from this overload share the same
            ' state value.
            Me.SetBlockAsync(inCncName, inValue, Nothing)
        End Sub
        
        Public Overloads Sub SetBlockAsync(ByVal inCncName As String, ByVal inValue As Long, ByVal userState As Object)
            If (Me.SetBlockOperationCompleted Is Nothing) Then
                Me.SetBlockOperationCompleted = AddressOf Me.OnSetBlockOperationCompleted
            End If
            ' inValue is boxed as Long, so the wire element keeps its 64-bit type.
            Me.InvokeAsync("SetBlock", New Object() {inCncName, inValue}, Me.SetBlockOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnSetBlockOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetBlockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetBlockCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the other Set operations, the second parameter is named inMinutes, so with
        ''' wrapped parameters its child element is inMinutes rather than inValue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetKeepAlive", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetKeepAlive(ByVal inCncName As String, ByVal inMinutes As Integer)
            ' inMinutes is sent exactly as given; nothing here checks for zero or negative values.
            Me.Invoke("SetKeepAlive", New Object() {inCncName, inMinutes})
        End Sub
        
        Public Overloads Sub SetKeepAliveAsync(ByVal inCncName As String, ByVal inMinutes As Integer)
            ' Uses Nothing as userState.
            Me.SetKeepAliveAsync(inCncName, inMinutes, Nothing)
        End Sub
        
        Public Overloads Sub SetKeepAliveAsync(ByVal inCncName As String, ByVal inMinutes As Integer, ByVal userState As Object)
            If (Me.SetKeepAliveOperationCompleted Is Nothing) Then
                Me.SetKeepAliveOperationCompleted = AddressOf Me.OnSetKeepAliveOperationCompleted
            End If
            ' The element names sent here come from SetKeepAlive's parameter names, so inMinutes
            ' travels under that name on the async path too.
            Me.InvokeAsync("SetKeepAlive", New Object() {inCncName, inMinutes}, Me.SetKeepAliveOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnSetKeepAliveOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetKeepAliveCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetKeepAliveCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result is a String, as with GetBatch, so the same Nothing handling applies to the
        ''' returned value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCncOperator", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCncOperator(ByVal inCncName As String) As String
            Dim results() As Object = Me.Invoke("GetCncOperator", New Object() {inCncName})
            ' CType of a Nothing result gives a Nothing String, not an empty one, so callers
            ' comparing the result must allow for Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetCncOperatorAsync(ByVal inCncName As String)
            Me.GetCncOperatorAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' A non-Nothing userState lets the caller match this request in the
        ''' GetCncOperatorCompleted handler or pass it to CancelAsync.
        ''' </summary>
        Public Overloads Sub GetCncOperatorAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetCncOperatorOperationCompleted Is Nothing) Then
                Me.GetCncOperatorOperationCompleted = AddressOf Me.OnGetCncOperatorOperationCompleted
            End If
            Me.InvokeAsync("GetCncOperator", New Object() {inCncName}, Me.GetCncOperatorOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnGetCncOperatorOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCncOperatorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The returned text is read from GetCncOperatorCompletedEventArgs, which is built
                ' from the results array.
                RaiseEvent GetCncOperatorCompleted(Me, New GetCncOperatorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request carries inCncName and inValue as two String child elements, in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCncOperator", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCncOperator(ByVal inCncName As String, ByVal inValue As String)
            Me.Invoke("SetCncOperator", New Object() {inCncName, inValue})
        End Sub
        
        Public Overloads Sub SetCncOperatorAsync(ByVal inCncName As String, ByVal inValue As String)
            ' Passes Nothing as userState to the three-argument overload.
            Me.SetCncOperatorAsync(inCncName, inValue, Nothing)
        End Sub
        
        Public Overloads Sub SetCncOperatorAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetCncOperatorOperationCompleted Is Nothing) Then
                Me.SetCncOperatorOperationCompleted = AddressOf Me.OnSetCncOperatorOperationCompleted
            End If
            ' The base class call returns right away. Faults for this request surface only as
            ' SetCncOperatorCompleted's Error.
            Me.InvokeAsync("SetCncOperator", New Object() {inCncName, inValue}, Me.SetCncOperatorOperationCompleted, userState)
        End Sub
        
        Private Overloads Sub OnSetCncOperatorOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetCncOperatorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No value is returned, so only error, cancellation and userState reach the
                ' handler.
                RaiseEvent SetCncOperatorCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This cancels the pending call started with this userState, and that call's Completed
        ''' event then reports Cancelled. Shadows hides the base member of the same signature.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class only. The cached callback fields and event handlers stay
            ' as they are, so later async calls still work.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for a URI whose host is the name localhost, compared without regard to
        ''' case, on a port of 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing returns False. The empty check compares object references with String.Empty,
            ' not string contents.
            If ((url Is Nothing)  _
                        OrElse (CObj(url) Is CObj(String.Empty))) Then
                ' Both the Nothing case and the reference-equal empty-string case end here, before
                ' a Uri is built.
                Return false
            End If
            ' Text that is not an absolute URI makes this constructor throw. Only the checks above
            ' return early.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Reached for any other host, or for localhost on a port below 1024.
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' This type is exchanged with the service through XmlSerializer. Each public property maps to
    ''' an element of the same name in the tempuri.org namespace, so renaming a property or changing
    ''' its type changes what the client expects from the service. Value-type properties such as
    ''' Started, Active and ID keep their default value when the element is absent from a reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AlarmListItem
        
        ''' <summary>
        ''' Number is a String, so the text the service sends, including leading zeros or letters,
        ''' is kept exactly as it arrives.
        ''' </summary>
        Private numberField As String
        
        Private textField As String
        
        ''' <summary>
        ''' Date is a value type, so Started is never Nothing. An unset time cannot be told apart
        ''' from the Date default by a null check.
        ''' </summary>
        Private startedField As Date
        
        Private descriptionField As String
        
        ''' <summary>
        ''' WatchAction and WatchClearedAction have the same type, EventActions, but each maps to
        ''' its own element, so either can be set without the other.
        ''' </summary>
        Private watchActionField As EventActions
        
        Private watchClearedActionField As EventActions
        
        ''' <summary>
        ''' Active and ActionPerformed are separate flags. Nothing in this class ties one to the
        ''' other or to the action fields.
        ''' </summary>
        Private activeField As Boolean
        
        Private typeField As AlarmType
        
        ''' <summary>
        ''' ID is a Long rather than an Integer, so it can carry any value the service sends as a
        ''' 64-bit number.
        ''' </summary>
        Private idField As Long
        
        Private actionPerformedField As Boolean
        
        ''' <summary>
        ''' An Integer with no range check, so zero or negative values are stored as received.
        ''' </summary>
        Private thresholdMinutesField As Integer
        
        ''' <summary>
        ''' A plain get/set pair with no validation. Nothing, an empty string or any other text is
        ''' stored as given.
        ''' </summary>
        Public Property Number() As String
            Get
                Return Me.numberField
            End Get
            Set
                Me.numberField = value
            End Set
        End Property
        
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting Started stores the Date unchanged. This class does not convert it between local
        ''' and UTC time.
        ''' </summary>
        Public Property Started() As Date
            Get
                Return Me.startedField
            End Get
            Set
                Me.startedField = value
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
        
        ''' <summary>
        ''' No check is made that the value is one the service accepts. The setter stores whatever
        ''' EventActions value it is given.
        ''' </summary>
        Public Property WatchAction() As EventActions
            Get
                Return Me.watchActionField
            End Get
            Set
                Me.watchActionField = value
            End Set
        End Property
        
        Public Property WatchClearedAction() As EventActions
            Get
                Return Me.watchClearedActionField
            End Get
            Set
                Me.watchClearedActionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to False, so an item whose reply omits this element reads as not Active.
        ''' </summary>
        Public Property Active() As Boolean
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property is named Type, so inside this class an unqualified Type refers to this
        ''' property; System.Type must be written in full here.
        ''' </summary>
        Public Property Type() As AlarmType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Long maps to xs:long on the wire, and zero is what an item holds when the element was
        ''' absent.
        ''' </summary>
        Public Property ID() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to False when the element is absent, like Active.
        ''' </summary>
        Public Property ActionPerformed() As Boolean
            Get
                Return Me.actionPerformedField
            End Get
            Set
                Me.actionPerformedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because ThresholdMinutes is a value type, a reply without it gives 0, not Nothing.
        ''' </summary>
        Public Property ThresholdMinutes() As Integer
            Get
                Return Me.thresholdMinutesField
            End Get
            Set
                Me.thresholdMinutesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carried through XmlSerializer in the tempuri.org namespace, with each property mapped to an
    ''' element of the same name. The setters store any Short without range checks, and no relation
    ''' between fields, such as BegHr against FinHr, is enforced in this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ShiftProfile
        
        ''' <summary>
        ''' Every time-related member of this class is a Short. An hour and its minutes live in
        ''' separate fields rather than one time value.
        ''' </summary>
        Private shiftNumberField As Short
        
        ''' <summary>
        ''' BegHr and BegMin travel as two elements. A pair such as 7 and 30 is sent as two separate
        ''' numbers with no combined time value.
        ''' </summary>
        Private begHrField As Short
        
        Private begMinField As Short
        
        ''' <summary>
        ''' FinHr and FinMin form the second pair. Nothing here computes a length from the two
        ''' pairs, so any arithmetic happens in callers.
        ''' </summary>
        Private finHrField As Short
        
        Private finMinField As Short
        
        ''' <summary>
        ''' Each day is its own Boolean element. All seven can be False or all True, and this class
        ''' accepts either.
        ''' </summary>
        Private mondayField As Boolean
        
        Private tuesdayField As Boolean
        
        Private wednesdayField As Boolean
        
        Private thursdayField As Boolean
        
        Private fridayField As Boolean
        
        Private saturdayField As Boolean
        
        Private sundayField As Boolean
        
        ''' <summary>
        ''' Break1 through Break4 each use the same four-field pattern of BegHr, BegMin, FinHr and
        ''' FinMin.
        ''' </summary>
        Private break1BegHrField As Short
        
        Private break1BegMinField As Short
        
        Private break1FinHrField As Short
        
        Private break1FinMinField As Short
        
        ''' <summary>
        ''' Break2 fields are independent of Break1's. A group left at its defaults reads as four
        ''' zeros.
        ''' </summary>
        Private break2BegHrField As Short
        
        Private break2BegMinField As Short
        
        Private break2FinHrField As Short
        
        Private break2FinMinField As Short
        
        ''' <summary>
        ''' As with the other groups, these Shorts are stored without checking against the shift's
        ''' own BegHr and FinHr.
        ''' </summary>
        Private break3BegHrField As Short
        
        Private break3BegMinField As Short
        
        Private break3FinHrField As Short
        
        Private break3FinMinField As Short
        
        ''' <summary>
        ''' The break data is a fixed set of four groups of fields, not a list, so adding a break
        ''' means adding properties and changing the element set on the wire.
        ''' </summary>
        Private break4BegHrField As Short
        
        Private break4BegMinField As Short
        
        Private break4FinHrField As Short
        
        Private break4FinMinField As Short
        
        ''' <summary>
        ''' A plain flag. Nothing in this class sets it or checks it against the stored hour and
        ''' minute fields.
        ''' </summary>
        Private dateSpanningShiftField As Boolean
        
        ''' <summary>
        ''' ShiftNumber is a Short and has no uniqueness check. Two profiles may carry the same
        ''' number.
        ''' </summary>
        Public Property ShiftNumber() As Short
            Get
                Return Me.shiftNumberField
            End Get
            Set
                Me.shiftNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any Short is accepted, so values such as -1 or 99 are stored and serialized unchanged.
        ''' </summary>
        Public Property BegHr() As Short
            Get
                Return Me.begHrField
            End Get
            Set
                Me.begHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' BegMin is independent of BegHr. Changing one leaves the other as it was.
        ''' </summary>
        Public Property BegMin() As Short
            Get
                Return Me.begMinField
            End Get
            Set
                Me.begMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' FinHr may be less than BegHr, and this setter does not reject it.
        ''' </summary>
        Public Property FinHr() As Short
            Get
                Return Me.finHrField
            End Get
            Set
                Me.finHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to 0 when a reply omits the element, like every other Short here.
        ''' </summary>
        Public Property FinMin() As Short
            Get
                Return Me.finMinField
            End Get
            Set
                Me.finMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to False, so a profile built with New has no day selected until a setter runs.
        ''' </summary>
        Public Property Monday() As Boolean
            Get
                Return Me.mondayField
            End Get
            Set
                Me.mondayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each day setter affects only its own field.
        ''' </summary>
        Public Property Tuesday() As Boolean
            Get
                Return Me.tuesdayField
            End Get
            Set
                Me.tuesdayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each day is an independent element.
        ''' </summary>
        Public Property Wednesday() As Boolean
            Get
                Return Me.wednesdayField
            End Get
            Set
                Me.wednesdayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No day property is derived from another.
        ''' </summary>
        Public Property Thursday() As Boolean
            Get
                Return Me.thursdayField
            End Get
            Set
                Me.thursdayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Stored and serialized as a plain Boolean element.
        ''' </summary>
        Public Property Friday() As Boolean
            Get
                Return Me.fridayField
            End Get
            Set
                Me.fridayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like the weekday flags, independent of the shift times.
        ''' </summary>
        Public Property Saturday() As Boolean
            Get
                Return Me.saturdayField
            End Get
            Set
                Me.saturdayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A profile with Sunday alone True is valid as far as this class is concerned.
        ''' </summary>
        Public Property Sunday() As Boolean
            Get
                Return Me.sundayField
            End Get
            Set
                Me.sundayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Break1BegHr pairs with Break1BegMin. Both are needed to read the first group's start.
        ''' </summary>
        Public Property Break1BegHr() As Short
            Get
                Return Me.break1BegHrField
            End Get
            Set
                Me.break1BegHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Stored as given, with no check against a 0 to 59 range.
        ''' </summary>
        Public Property Break1BegMin() As Short
            Get
                Return Me.break1BegMinField
            End Get
            Set
                Me.break1BegMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Break1FinHr may be less than Break1BegHr, and this class does not check it.
        ''' </summary>
        Public Property Break1FinHr() As Short
            Get
                Return Me.break1FinHrField
            End Get
            Set
                Me.break1FinHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Completes the first break group. Its default of 0 matches an untouched group.
        ''' </summary>
        Public Property Break1FinMin() As Short
            Get
                Return Me.break1FinMinField
            End Get
            Set
                Me.break1FinMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The second group works the same way as the first.
        ''' </summary>
        Public Property Break2BegHr() As Short
            Get
                Return Me.break2BegHrField
            End Get
            Set
                Me.break2BegHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No check is made against Break2BegHr.
        ''' </summary>
        Public Property Break2BegMin() As Short
            Get
                Return Me.break2BegMinField
            End Get
            Set
                Me.break2BegMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Not compared with any other break group.
        ''' </summary>
        Public Property Break2FinHr() As Short
            Get
                Return Me.break2FinHrField
            End Get
            Set
                Me.break2FinHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to 0 when absent from the serialized data.
        ''' </summary>
        Public Property Break2FinMin() As Short
            Get
                Return Me.break2FinMinField
            End Get
            Set
                Me.break2FinMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The third group, same pattern as the first two.
        ''' </summary>
        Public Property Break3BegHr() As Short
            Get
                Return Me.break3BegHrField
            End Get
            Set
                Me.break3BegHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any Short is stored.
        ''' </summary>
        Public Property Break3BegMin() As Short
            Get
                Return Me.break3BegMinField
            End Get
            Set
                Me.break3BegMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Independent of Break3BegHr.
        ''' </summary>
        Public Property Break3FinHr() As Short
            Get
                Return Me.break3FinHrField
            End Get
            Set
                Me.break3FinHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Last field of the third group.
        ''' </summary>
        Public Property Break3FinMin() As Short
            Get
                Return Me.break3FinMinField
            End Get
            Set
                Me.break3FinMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The fourth and last group. A fifth break would need four new fields and properties.
        ''' </summary>
        Public Property Break4BegHr() As Short
            Get
                Return Me.break4BegHrField
            End Get
            Set
                Me.break4BegHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Stored unchanged.
        ''' </summary>
        Public Property Break4BegMin() As Short
            Get
                Return Me.break4BegMinField
            End Get
            Set
                Me.break4BegMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No check is made against the shift's FinHr.
        ''' </summary>
        Public Property Break4FinHr() As Short
            Get
                Return Me.break4FinHrField
            End Get
            Set
                Me.break4FinHrField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Completes the fourth group. All four of its fields default to 0.
        ''' </summary>
        Public Property Break4FinMin() As Short
            Get
                Return Me.break4FinMinField
            End Get
            Set
                Me.break4FinMinField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Its getter returns the stored flag as it is. The value is not computed from BegHr and
        ''' FinHr.
        ''' </summary>
        Public Property DateSpanningShift() As Boolean
            Get
                Return Me.dateSpanningShiftField
            End Get
            Set
                Me.dateSpanningShiftField = value
            End Set
        End Property
    End Class
    
End Namespace
