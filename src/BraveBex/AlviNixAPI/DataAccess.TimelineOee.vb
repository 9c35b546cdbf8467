' Wraps remote SOAP operations as local calls: manual email queuing, timeline queries, tool life
' data, OEE figures, part-end signals, operator login time, connection state and per-machine
' custom values. Each operation follows one pattern: a blocking method passes its arguments to
' Invoke and casts the reply, a short Async overload forwards a Nothing user state, a full Async
' overload binds a callback delegate once and starts InvokeAsync, and a private handler turns the
' framework's completion data into a typed event. Each operation has its own callback field and
' event backing field, which every async call of that operation on the same instance shares. With
' Option Strict Off implicit narrowing is allowed, yet every reply here is still converted with an
' explicit CType.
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
        Public Overloads Sub EmailAddManualAsync(ByVal inCncName As String, ByVal inRecipient As String, ByVal inSubject As String, ByVal inBody As String, ByVal inSourceModule As String, ByVal userState As Object)
            ' The delegate is created only on the first async call of this operation and then
            ' reused, so later calls route to the same handler without building a new delegate
            ' each time.
            If (Me.EmailAddManualOperationCompleted Is Nothing) Then
                Me.EmailAddManualOperationCompleted = AddressOf Me.OnEmailAddManualOperationCompleted
            End If
            ' The argument array must list the values in the same order as the method's
            ' parameters, because the framework pairs them by position with the wrapped request
            ' elements. The completion handler runs later on the synchronization context captured
            ' at this call, so a UI caller receives its event on the UI thread.
            Me.InvokeAsync("EmailAddManual", New Object() {inCncName, inRecipient, inSubject, inBody, inSourceModule}, Me.EmailAddManualOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The argument arrives typed as Object because the SendOrPostCallback delegate signature
        ''' carries only an Object.
        ''' </summary>
        Private Sub OnEmailAddManualOperationCompleted(ByVal arg As Object)
            ' EmailAddManualCompletedEvent is the backing field Visual Basic creates for the
            ' EmailAddManualCompleted event. When no handler is attached, the outcome of the call,
            ' including any error, is dropped without notice.
            If (Not (Me.EmailAddManualCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its callback an InvokeCompletedEventArgs, so this cast matches
                ' what the framework supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The operation returns no value, so only the error, the cancel flag and the user
                ' state are forwarded. A server fault therefore appears as a non-Nothing Error
                ' rather than as an exception thrown to the caller.
                RaiseEvent EmailAddManualCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EmailCancelAll", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub EmailCancelAll(ByVal inCncName As String)
            ' The reply carries no value, so the returned array is ignored. A SOAP fault or
            ' transport failure is raised as an exception from Invoke, which is the only sign that
            ' the call did not succeed.
            Me.Invoke("EmailCancelAll", New Object() {inCncName})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EmailCancelAllAsync(ByVal inCncName As String)
            ' With Nothing as the user state, several of these calls can run at once, but none of
            ' them can be singled out later with CancelAsync.
            Me.EmailCancelAllAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EmailCancelAllAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Each operation keeps its own callback field, so binding this one leaves the handlers
            ' of the other operations untouched.
            If (Me.EmailCancelAllOperationCompleted Is Nothing) Then
                Me.EmailCancelAllOperationCompleted = AddressOf Me.OnEmailCancelAllOperationCompleted
            End If
            ' With a non-Nothing userState, the framework rejects a second pending call that
            ' reuses the same state object. Callers that issue overlapping requests must give each
            ' request its own token.
            Me.InvokeAsync("EmailCancelAll", New Object() {inCncName}, Me.EmailCancelAllOperationCompleted, userState)
        End Sub
        
        Private Sub OnEmailCancelAllOperationCompleted(ByVal arg As Object)
            ' The test reads the event's hidden backing field because Visual Basic does not allow
            ' an event itself to be compared with Nothing.
            If (Not (Me.EmailCancelAllCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled is set when the pending call was stopped through CancelAsync with this
                ' call's user state before it finished.
                RaiseEvent EmailCancelAllCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetTimelineDay", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTimelineDay(ByVal inDate As Date, ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> TimelineRecord()
            ' The wrapped, literal document style makes the date and the machine name child
            ' elements named after the parameters inside a GetTimelineDay wrapper. Renaming a
            ' parameter therefore changes the message the server receives.
            Dim results() As Object = Me.Invoke("GetTimelineDay", New Object() {inDate, inCncName})
            ' For a function, results(0) holds the return value. If the reply has no array
            ' element, CType of Nothing yields Nothing, so callers must handle Nothing as well as
            ' an empty array.
            Return CType(results(0),TimelineRecord())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetTimelineDayAsync(ByVal inDate As Date, ByVal inCncName As String)
            ' Forwards with a Nothing user state, so completion is reported without any caller
            ' token.
            Me.GetTimelineDayAsync(inDate, inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetTimelineDayAsync(ByVal inDate As Date, ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetTimelineDayOperationCompleted Is Nothing) Then
                Me.GetTimelineDayOperationCompleted = AddressOf Me.OnGetTimelineDayOperationCompleted
            End If
            ' Both inputs go into the array in signature order; the records come back only through
            ' GetTimelineDayCompleted, never as a return value.
            Me.InvokeAsync("GetTimelineDay", New Object() {inDate, inCncName}, Me.GetTimelineDayOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTimelineDayOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTimelineDayCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Unlike the operations without results, the raw Results array is forwarded here,
                ' so the returned records travel with the event alongside Error and Cancelled.
                RaiseEvent GetTimelineDayCompleted(Me, New GetTimelineDayCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetToolLifeData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetToolLifeData(ByVal inCncName As String, ByVal inPath As Integer) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ToolLifeDataStruct()
            ' inPath is sent as an integer element next to the machine name, in that order. The
            ' reply is read in the same way as the other array-returning calls.
            Dim results() As Object = Me.Invoke("GetToolLifeData", New Object() {inCncName, inPath})
            Return CType(results(0),ToolLifeDataStruct())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetToolLifeDataAsync(ByVal inCncName As String, ByVal inPath As Integer)
            Me.GetToolLifeDataAsync(inCncName, inPath, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetToolLifeDataAsync(ByVal inCncName As String, ByVal inPath As Integer, ByVal userState As Object)
            If (Me.GetToolLifeDataOperationCompleted Is Nothing) Then
                Me.GetToolLifeDataOperationCompleted = AddressOf Me.OnGetToolLifeDataOperationCompleted
            End If
            ' The integer path is boxed into the Object array. Passing the arguments in the wrong
            ' order would still compile, because the array is untyped.
            Me.InvokeAsync("GetToolLifeData", New Object() {inCncName, inPath}, Me.GetToolLifeDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetToolLifeDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetToolLifeDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed through unchanged, so a handler reads the tool life array from
                ' the same first slot the blocking call uses.
                RaiseEvent GetToolLifeDataCompleted(Me, New GetToolLifeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetToolLifeData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetToolLifeData(ByVal inCncName As String, ByVal inPath As Integer, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inData() As ToolLifeDataStruct) As Boolean
            ' Because the XmlArrayItem attribute on inData sets IsNullable to false, Nothing
            ' entries are left out of the request rather than sent as nil elements. An array of
            ' five with one Nothing entry reaches the server as four items.
            Dim results() As Object = Me.Invoke("SetToolLifeData", New Object() {inCncName, inPath, inData})
            ' The server's Boolean is the only success answer apart from exceptions; a fault
            ' throws from Invoke instead of returning False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SetToolLifeDataAsync(ByVal inCncName As String, ByVal inPath As Integer, ByVal inData() As ToolLifeDataStruct)
            Me.SetToolLifeDataAsync(inCncName, inPath, inData, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetToolLifeDataAsync(ByVal inCncName As String, ByVal inPath As Integer, ByVal inData() As ToolLifeDataStruct, ByVal userState As Object)
            If (Me.SetToolLifeDataOperationCompleted Is Nothing) Then
                Me.SetToolLifeDataOperationCompleted = AddressOf Me.OnSetToolLifeDataOperationCompleted
            End If
            ' inData goes into the request array as the same array reference the caller passed.
            Me.InvokeAsync("SetToolLifeData", New Object() {inCncName, inPath, inData}, Me.SetToolLifeDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetToolLifeDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetToolLifeDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean outcome reaches handlers inside Results, next to any Error raised by
                ' the transport or the server.
                RaiseEvent SetToolLifeDataCompleted(Me, New SetToolLifeDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetTimelinePeriod", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTimelinePeriod(ByVal inDate As Date, ByVal inCncName As String, ByVal inMinutesPerInterval As Integer, ByVal inDurationHours As Integer) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> TimelineRecord()
            ' Four values go out in signature order: start date, machine name, minutes per
            ' interval and duration in hours. Swapping the two integers in this array would still
            ' compile and serialize, but the server would read each in the other's role.
            Dim results() As Object = Me.Invoke("GetTimelinePeriod", New Object() {inDate, inCncName, inMinutesPerInterval, inDurationHours})
            ' The records are converted from results(0) in the same way as in GetTimelineDay.
            Return CType(results(0),TimelineRecord())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetTimelinePeriodAsync(ByVal inDate As Date, ByVal inCncName As String, ByVal inMinutesPerInterval As Integer, ByVal inDurationHours As Integer)
            ' The short overload fixes userState to Nothing before delegating.
            Me.GetTimelinePeriodAsync(inDate, inCncName, inMinutesPerInterval, inDurationHours, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetTimelinePeriodAsync(ByVal inDate As Date, ByVal inCncName As String, ByVal inMinutesPerInterval As Integer, ByVal inDurationHours As Integer, ByVal userState As Object)
            If (Me.GetTimelinePeriodOperationCompleted Is Nothing) Then
                Me.GetTimelinePeriodOperationCompleted = AddressOf Me.OnGetTimelinePeriodOperationCompleted
            End If
            ' The completion arrives through GetTimelinePeriodCompleted on the captured
            ' synchronization context.
            Me.InvokeAsync("GetTimelinePeriod", New Object() {inDate, inCncName, inMinutesPerInterval, inDurationHours}, Me.GetTimelinePeriodOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTimelinePeriodOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTimelinePeriodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTimelinePeriodCompleted(Me, New GetTimelinePeriodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetTimelinePeriodSecs", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTimelinePeriodSecs(ByVal inDate As Date, ByVal inCncName As String, ByVal inSecondsPerInterval As Integer, ByVal inDurationHours As Integer, ByVal inCalculateOverrides As Boolean) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> TimelineRecord()
            ' Differs from GetTimelinePeriod in taking the interval in seconds and in adding
            ' inCalculateOverrides. For one-minute spacing over a one-hour window, this call sends
            ' 60 and 1, while the minute-based call sends 1 and 1.
            Dim results() As Object = Me.Invoke("GetTimelinePeriodSecs", New Object() {inDate, inCncName, inSecondsPerInterval, inDurationHours, inCalculateOverrides})
            ' The reply uses the same record array shape as the other timeline calls.
            Return CType(results(0),TimelineRecord())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetTimelinePeriodSecsAsync(ByVal inDate As Date, ByVal inCncName As String, ByVal inSecondsPerInterval As Integer, ByVal inDurationHours As Integer, ByVal inCalculateOverrides As Boolean)
            ' The Boolean flag is forwarded unchanged, together with a Nothing user state.
            Me.GetTimelinePeriodSecsAsync(inDate, inCncName, inSecondsPerInterval, inDurationHours, inCalculateOverrides, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetTimelinePeriodSecsAsync(ByVal inDate As Date, ByVal inCncName As String, ByVal inSecondsPerInterval As Integer, ByVal inDurationHours As Integer, ByVal inCalculateOverrides As Boolean, ByVal userState As Object)
            If (Me.GetTimelinePeriodSecsOperationCompleted Is Nothing) Then
                Me.GetTimelinePeriodSecsOperationCompleted = AddressOf Me.OnGetTimelinePeriodSecsOperationCompleted
            End If
            ' Five inputs go into the array, in the same order as the blocking call, so both paths
            ' send the same message.
            Me.InvokeAsync("GetTimelinePeriodSecs", New Object() {inDate, inCncName, inSecondsPerInterval, inDurationHours, inCalculateOverrides}, Me.GetTimelinePeriodSecsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTimelinePeriodSecsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTimelinePeriodSecsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results carries the record array back to the handler.
                RaiseEvent GetTimelinePeriodSecsCompleted(Me, New GetTimelinePeriodSecsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/OeeCalc", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub OeeCalc(ByVal inStartTime As Date, ByVal inFinishTime As Date, ByRef outOeeAvail As Double, ByRef outOeePerf As Double, ByRef outOeeQual As Double, ByRef outOee As Double)
            ' The four Double parameters are ByRef outputs, yet their current values are still
            ' placed in the request array. The reply array holds only the outputs, because a Sub
            ' has no return value to occupy index 0.
            Dim results() As Object = Me.Invoke("OeeCalc", New Object() {inStartTime, inFinishTime, outOeeAvail, outOeePerf, outOeeQual, outOee})
            ' results(0) to results(3) map in order to outOeeAvail, outOeePerf, outOeeQual and
            ' outOee. A reply of {0.9, 0.8, 0.95, 0.68} sets outOeeAvail to 0.9 and outOee to
            ' 0.68.
            outOeeAvail = CType(results(0),Double)
            outOeePerf = CType(results(1),Double)
            outOeeQual = CType(results(2),Double)
            ' The caller's variables are written only after Invoke returns. If Invoke throws, all
            ' four keep the values they had before the call.
            outOee = CType(results(3),Double)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub OeeCalcAsync(ByVal inStartTime As Date, ByVal inFinishTime As Date, ByVal outOeeAvail As Double, ByVal outOeePerf As Double, ByVal outOeeQual As Double, ByVal outOee As Double)
            ' The async form takes the four outputs ByVal, because an asynchronous call cannot
            ' write back into the caller's variables. The computed values arrive only through the
            ' completion event.
            Me.OeeCalcAsync(inStartTime, inFinishTime, outOeeAvail, outOeePerf, outOeeQual, outOee, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub OeeCalcAsync(ByVal inStartTime As Date, ByVal inFinishTime As Date, ByVal outOeeAvail As Double, ByVal outOeePerf As Double, ByVal outOeeQual As Double, ByVal outOee As Double, ByVal userState As Object)
            If (Me.OeeCalcOperationCompleted Is Nothing) Then
                Me.OeeCalcOperationCompleted = AddressOf Me.OnOeeCalcOperationCompleted
            End If
            ' The placeholder output values are still sent with the two times, in the same
            ' six-slot order as the blocking call.
            Me.InvokeAsync("OeeCalc", New Object() {inStartTime, inFinishTime, outOeeAvail, outOeePerf, outOeeQual, outOee}, Me.OeeCalcOperationCompleted, userState)
        End Sub
        
        Private Sub OnOeeCalcOperationCompleted(ByVal arg As Object)
            If (Not (Me.OeeCalcCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array in the typed arguments carries the four outputs in the order
                ' the blocking call reads them.
                RaiseEvent OeeCalcCompleted(Me, New OeeCalcCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/OeeCalc1Mach", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub OeeCalc1Mach(ByVal inCncName As String, ByVal inStartTime As Date, ByVal inFinishTime As Date, ByRef outOeeAvail As Double, ByRef outOeePerf As Double, ByRef outOeeQual As Double, ByRef outOee As Double)
            ' Same as OeeCalc but scoped by inCncName, which comes first. The outputs still fill
            ' results(0) to results(3), since the machine name and the times are inputs only.
            Dim results() As Object = Me.Invoke("OeeCalc1Mach", New Object() {inCncName, inStartTime, inFinishTime, outOeeAvail, outOeePerf, outOeeQual, outOee})
            outOeeAvail = CType(results(0),Double)
            outOeePerf = CType(results(1),Double)
            outOeeQual = CType(results(2),Double)
            ' As in OeeCalc, a thrown exception leaves all four caller variables unchanged.
            outOee = CType(results(3),Double)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub OeeCalc1MachAsync(ByVal inCncName As String, ByVal inStartTime As Date, ByVal inFinishTime As Date, ByVal outOeeAvail As Double, ByVal outOeePerf As Double, ByVal outOeeQual As Double, ByVal outOee As Double)
            Me.OeeCalc1MachAsync(inCncName, inStartTime, inFinishTime, outOeeAvail, outOeePerf, outOeeQual, outOee, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub OeeCalc1MachAsync(ByVal inCncName As String, ByVal inStartTime As Date, ByVal inFinishTime As Date, ByVal outOeeAvail As Double, ByVal outOeePerf As Double, ByVal outOeeQual As Double, ByVal outOee As Double, ByVal userState As Object)
            If (Me.OeeCalc1MachOperationCompleted Is Nothing) Then
                Me.OeeCalc1MachOperationCompleted = AddressOf Me.OnOeeCalc1MachOperationCompleted
            End If
            ' Seven values are sent, and the four trailing Doubles only fill the output slots in
            ' the request.
            Me.InvokeAsync("OeeCalc1Mach", New Object() {inCncName, inStartTime, inFinishTime, outOeeAvail, outOeePerf, outOeeQual, outOee}, Me.OeeCalc1MachOperationCompleted, userState)
        End Sub
        
        Private Sub OnOeeCalc1MachOperationCompleted(ByVal arg As Object)
            If (Not (Me.OeeCalc1MachCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the four per-machine figures from Results in the same order as the
                ' blocking call.
                RaiseEvent OeeCalc1MachCompleted(Me, New OeeCalc1MachCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RegisterSupportedPartEndSignal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RegisterSupportedPartEndSignal(ByVal inCncName As String)
            ' Nothing comes back, so only a thrown exception tells the caller that the signal was
            ' not registered.
            Me.Invoke("RegisterSupportedPartEndSignal", New Object() {inCncName})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RegisterSupportedPartEndSignalAsync(ByVal inCncName As String)
            Me.RegisterSupportedPartEndSignalAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RegisterSupportedPartEndSignalAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.RegisterSupportedPartEndSignalOperationCompleted Is Nothing) Then
                Me.RegisterSupportedPartEndSignalOperationCompleted = AddressOf Me.OnRegisterSupportedPartEndSignalOperationCompleted
            End If
            ' The outcome is reported by RegisterSupportedPartEndSignalCompleted with no result
            ' payload.
            Me.InvokeAsync("RegisterSupportedPartEndSignal", New Object() {inCncName}, Me.RegisterSupportedPartEndSignalOperationCompleted, userState)
        End Sub
        
        Private Sub OnRegisterSupportedPartEndSignalOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegisterSupportedPartEndSignalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only the error, the cancel flag and the user state are forwarded, because the
                ' operation has no result.
                RaiseEvent RegisterSupportedPartEndSignalCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RegisterManualPartEndSignal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RegisterManualPartEndSignal(ByVal inCncName As String)
            ' This is a separate server operation from RegisterSupportedPartEndSignal, with an
            ' identical single-argument message. Calling the wrong one still succeeds at the SOAP
            ' level.
            Me.Invoke("RegisterManualPartEndSignal", New Object() {inCncName})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RegisterManualPartEndSignalAsync(ByVal inCncName As String)
            Me.RegisterManualPartEndSignalAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RegisterManualPartEndSignalAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.RegisterManualPartEndSignalOperationCompleted Is Nothing) Then
                Me.RegisterManualPartEndSignalOperationCompleted = AddressOf Me.OnRegisterManualPartEndSignalOperationCompleted
            End If
            ' The handler bound above receives the completion, which carries no result data.
            Me.InvokeAsync("RegisterManualPartEndSignal", New Object() {inCncName}, Me.RegisterManualPartEndSignalOperationCompleted, userState)
        End Sub
        
        Private Sub OnRegisterManualPartEndSignalOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegisterManualPartEndSignalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RegisterManualPartEndSignalCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCncOperatorLoginTime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCncOperatorLoginTime(ByVal inCncName As String) As Date
            ' Only the machine name is sent, and the login time comes back as the single return
            ' value at index 0.
            Dim results() As Object = Me.Invoke("GetCncOperatorLoginTime", New Object() {inCncName})
            ' If the reply had no value, CType of Nothing to Date would yield Date.MinValue rather
            ' than throw.
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCncOperatorLoginTimeAsync(ByVal inCncName As String)
            Me.GetCncOperatorLoginTimeAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCncOperatorLoginTimeAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetCncOperatorLoginTimeOperationCompleted Is Nothing) Then
                Me.GetCncOperatorLoginTimeOperationCompleted = AddressOf Me.OnGetCncOperatorLoginTimeOperationCompleted
            End If
            ' The login time reaches async callers only through the typed completion event.
            Me.InvokeAsync("GetCncOperatorLoginTime", New Object() {inCncName}, Me.GetCncOperatorLoginTimeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCncOperatorLoginTimeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCncOperatorLoginTimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCncOperatorLoginTimeCompleted(Me, New GetCncOperatorLoginTimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Connected", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Connected(ByVal inCncName As String) As Boolean
            ' Returns the server's answer for one machine. A network failure throws from Invoke
            ' instead of returning False, so callers that treat False as offline must also catch
            ' exceptions to cover an unreachable service.
            Dim results() As Object = Me.Invoke("Connected", New Object() {inCncName})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConnectedAsync(ByVal inCncName As String)
            Me.ConnectedAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConnectedAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.ConnectedOperationCompleted Is Nothing) Then
                Me.ConnectedOperationCompleted = AddressOf Me.OnConnectedOperationCompleted
            End If
            Me.InvokeAsync("Connected", New Object() {inCncName}, Me.ConnectedOperationCompleted, userState)
        End Sub
        
        Private Sub OnConnectedOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConnectedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean reply is inside Results. An unreachable service shows up as Error,
                ' not as a False result.
                RaiseEvent ConnectedCompleted(Me, New ConnectedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomDouble", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomDouble(ByVal inCncName As String) As Double
            ' Reads a per-machine Double that SetCustomDouble writes under the same machine name.
            Dim results() As Object = Me.Invoke("GetCustomDouble", New Object() {inCncName})
            ' CType of Nothing to Double would give 0, so a missing value would read as zero.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomDoubleAsync(ByVal inCncName As String)
            Me.GetCustomDoubleAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomDoubleAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetCustomDoubleOperationCompleted Is Nothing) Then
                Me.GetCustomDoubleOperationCompleted = AddressOf Me.OnGetCustomDoubleOperationCompleted
            End If
            Me.InvokeAsync("GetCustomDouble", New Object() {inCncName}, Me.GetCustomDoubleOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCustomDoubleOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCustomDoubleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCustomDoubleCompleted(Me, New GetCustomDoubleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomDouble", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomDouble(ByVal inCncName As String, ByVal inValue As Double)
            ' Sends the value as a double element and returns nothing, so a caller that needs
            ' confirmation can read it back with GetCustomDouble.
            Me.Invoke("SetCustomDouble", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomDoubleAsync(ByVal inCncName As String, ByVal inValue As Double)
            Me.SetCustomDoubleAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomDoubleAsync(ByVal inCncName As String, ByVal inValue As Double, ByVal userState As Object)
            If (Me.SetCustomDoubleOperationCompleted Is Nothing) Then
                Me.SetCustomDoubleOperationCompleted = AddressOf Me.OnSetCustomDoubleOperationCompleted
            End If
            Me.InvokeAsync("SetCustomDouble", New Object() {inCncName, inValue}, Me.SetCustomDoubleOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetCustomDoubleOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetCustomDoubleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only the error, the cancel flag and the user state are forwarded, because the
                ' set operation returns no value.
                RaiseEvent SetCustomDoubleCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomNumber(ByVal inCncName As String) As Integer
            ' Returns the Integer counterpart of the custom Double, keyed by machine name in the
            ' same way.
            Dim results() As Object = Me.Invoke("GetCustomNumber", New Object() {inCncName})
            ' CType narrows the deserialized value to Integer, and Nothing would convert to 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomNumberAsync(ByVal inCncName As String)
            ' Delegates with a Nothing user state, like the other short overloads.
            Me.GetCustomNumberAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomNumberAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetCustomNumberOperationCompleted Is Nothing) Then
                Me.GetCustomNumberOperationCompleted = AddressOf Me.OnGetCustomNumberOperationCompleted
            End If
            ' The handler bound above receives this call's completion on the captured
            ' synchronization context, like the other operations.
            Me.InvokeAsync("GetCustomNumber", New Object() {inCncName}, Me.GetCustomNumberOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
