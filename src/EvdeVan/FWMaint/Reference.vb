Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FWMaint

    ''' <summary>
    ''' Client for the maintenance SOAP service. The binding name and namespace must match the
    ''' service description, or the server no longer recognizes the requests. The debugger steps
    ''' over every member here, and the designer category makes the class open in code view.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ValnoNiaMaintenanceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class ValnoNiaMaintenance
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each operation has one completion callback. It is created on the first asynchronous call
        ''' and reused afterwards, so repeated calls allocate no new delegate.
        ''' </summary>
        Private TestOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Assigned by the first GetDncStatusAsync call and kept for the client's lifetime, so
        ''' every later GetDncStatusAsync call hands this same delegate to InvokeAsync.
        ''' </summary>
        Private GetDncStatusOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Serves only GetDncStatus2Async. It is kept apart from the GetDncStatus field because
        ''' each operation raises its own completed event with its own argument type.
        ''' </summary>
        Private GetDncStatus2OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Stays Nothing if GetDncAdminResetAsync is never called, since that method is the only
        ''' place that assigns it.
        ''' </summary>
        Private GetDncAdminResetOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Paired with OnGetLatestUpdateOnlyOperationCompleted. The blocking GetLatestUpdateOnly
        ''' never reads it.
        ''' </summary>
        Private GetLatestUpdateOnlyOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Both GetUpdateInfoAsync overloads end up using it, because the shorter overload forwards
        ''' to the longer one, where the assignment happens.
        ''' </summary>
        Private GetUpdateInfoOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Only GetMonitoringStatusAsync reads or writes this field, and it always points at
        ''' OnGetMonitoringStatusOperationCompleted once set.
        ''' </summary>
        Private GetMonitoringStatusOperationCompleted As System.Threading.SendOrPostCallback

        Private GetDncUpdatedOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Used by GetVersionHistoryAsync only. The HTML variant below has its own field even
        ''' though both return a String.
        ''' </summary>
        Private GetVersionHistoryOperationCompleted As System.Threading.SendOrPostCallback

        Private GetHTMLVersionHistoryOperationCompleted As System.Threading.SendOrPostCallback

        Private GetFreeBannerAdsOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Routes RequestKeyAsync completions to OnRequestKeyOperationCompleted, which raises
        ''' RequestKeyCompleted.
        ''' </summary>
        Private RequestKeyOperationCompleted As System.Threading.SendOrPostCallback

        Private DownloadKeyOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The callback stored here raises CancelKeyCompleted with no result values, because
        ''' CancelKey has no return value.
        ''' </summary>
        Private CancelKeyOperationCompleted As System.Threading.SendOrPostCallback

        Private DownloadMoreKeysOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' This is the last of sixteen such fields, one for each of the sixteen operations in this
        ''' class.
        ''' </summary>
        Private GetDncVersionAuthorizationOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' This flag is true once credentials no longer follow the URL. That happens when a caller
        ''' sets them, or when the constructor sees a non-local address. While it is false, moving
        ''' Url off the local host turns default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The endpoint comes from application settings, so it can be pointed elsewhere without
        ''' rebuilding.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first, so the protocol state it sets up exists before the
            ' shadowed Url setter below reads MyBase.Url.
            MyBase.New()
            ' Assigning through Me.Url runs the shadowed setter, and that setter's check looks at
            ' the address held before this line. The credential decision for the new address is
            ' made by the If block that follows.
            Me.Url = My.MySettings.Default.EvdeVan_FWM_ValnoNiaMaintenance
            ' Only a localhost address on port 1024 or above gets the current Windows credentials
            ' automatically. The flag stays false so that a later switch to a remote Url can undo
            ' this.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed UseDefaultCredentials property, whose setter
                ' marks the choice as explicit, so the next line has to run after this one.
                Me.UseDefaultCredentials = true
                ' Resetting the flag here undoes the side effect of the line above. If the two
                ' lines were swapped, the flag would end up True, and a later move to a remote Url
                ' would leave the Windows credentials switched on.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other address, including an unset one, credentials keep the base
                ' default. Later Url changes never touch them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' This is Shadows, not Overrides. Code holding this object as SoapHttpClientProtocol sets
        ''' the base Url directly and skips the credential reset below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads the base value, so an address assigned through a base-class reference
                ' shows up here as well.
                Return MyBase.Url
            End Get
            Set
                ' The reset needs all three parts to hold: the current address is local, no
                ' explicit credential choice has been made, and the new address is not local.
                ' Example: construction with a localhost address on port 8080 leaves the flag
                ' False and credentials on. Assigning a remote host then makes all three true and
                ' turns credentials off. Assigning localhost on port 9000 instead fails the third
                ' part and leaves them on. AndAlso stops early, so the new value is parsed only
                ' when the first two parts hold.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly rather than the shadowed one, so the
                    ' automatic change is not recorded as explicit and the flag stays False. No
                    ' branch in this setter turns credentials back on when a later address is
                    ' local again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The assignment comes after the check. Swapping these lines would compare the new
                ' address with itself.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Shadowed like Url, so setting it through a base-class reference does not mark the choice
        ''' as explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Also reflects the automatic reset in the Url setter, which writes the base
                ' property without passing through this setter.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Assigning False counts as explicit too. From then on, a move from a local to a
                ' remote Url skips the reset branch, even though the resulting value would have
                ' been the same.
                MyBase.UseDefaultCredentials = value
                ' After any assignment, later Url changes leave credentials as set. This holds
                ' even when the assigned value equals the current one.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Raised only by OnTestOperationCompleted after a TestAsync call. The blocking Test method
        ''' never raises it.
        ''' </summary>
        Public Event TestCompleted As TestCompletedEventHandler

        ''' <summary>
        ''' Raised once per finished GetDncStatusAsync call, and only if a handler is attached at
        ''' completion time. A handler attached after that point misses that call's outcome.
        ''' </summary>
        Public Event GetDncStatusCompleted As GetDncStatusCompletedEventHandler

        ''' <summary>
        ''' Raised for GetDncStatus2Async calls only, never for GetDncStatusAsync, even though both
        ''' operations return DncResultStruct.
        ''' </summary>
        Public Event GetDncStatus2Completed As GetDncStatus2CompletedEventHandler

        ''' <summary>
        ''' Its arguments are built from the results array of GetDncAdminReset, whose first element
        ''' is the server's Boolean reply.
        ''' </summary>
        Public Event GetDncAdminResetCompleted As GetDncAdminResetCompletedEventHandler

        ''' <summary>
        ''' Reported through GetLatestUpdateOnlyCompletedEventArgs, which receives the whole results
        ''' array from the base class.
        ''' </summary>
        Public Event GetLatestUpdateOnlyCompleted As GetLatestUpdateOnlyCompletedEventHandler

        ''' <summary>
        ''' For GetUpdateInfo, the results array handed to this event's arguments has two elements,
        ''' because the operation has a ByRef parameter.
        ''' </summary>
        Public Event GetUpdateInfoCompleted As GetUpdateInfoCompletedEventHandler

        ''' <summary>
        ''' Raised from OnGetMonitoringStatusOperationCompleted, on the path that starts at
        ''' GetMonitoringStatusAsync.
        ''' </summary>
        Public Event GetMonitoringStatusCompleted As GetMonitoringStatusCompletedEventHandler

        ''' <summary>
        ''' Like every event here, it is raised by the completion method and carries Error,
        ''' Cancelled and UserState alongside the results.
        ''' </summary>
        Public Event GetDncUpdatedCompleted As GetDncUpdatedCompletedEventHandler

        Public Event GetVersionHistoryCompleted As GetVersionHistoryCompletedEventHandler

        ''' <summary>
        ''' Separate from GetVersionHistoryCompleted, so handlers for the plain and HTML histories
        ''' never see each other's calls.
        ''' </summary>
        Public Event GetHTMLVersionHistoryCompleted As GetHTMLVersionHistoryCompletedEventHandler

        Public Event GetFreeBannerAdsCompleted As GetFreeBannerAdsCompletedEventHandler

        ''' <summary>
        ''' The arguments receive the results array whose first element is the Long that RequestKey
        ''' returns.
        ''' </summary>
        Public Event RequestKeyCompleted As RequestKeyCompletedEventHandler

        ''' <summary>
        ''' Reports DownloadKey outcomes. The results array it receives holds the server's String at
        ''' index 0.
        ''' </summary>
        Public Event DownloadKeyCompleted As DownloadKeyCompletedEventHandler

        ''' <summary>
        ''' The only event in this class raised with plain AsyncCompletedEventArgs, since CancelKey
        ''' has no return value to carry.
        ''' </summary>
        Public Event CancelKeyCompleted As CancelKeyCompletedEventHandler

        ''' <summary>
        ''' Its arguments wrap a results array whose first element is the NewFWDncKey array built
        ''' from the reply.
        ''' </summary>
        Public Event DownloadMoreKeysCompleted As DownloadMoreKeysCompletedEventHandler

        ''' <summary>
        ''' Raised from the last completion method in the class and follows the same pattern as the
        ''' others.
        ''' </summary>
        Public Event GetDncVersionAuthorizationCompleted As GetDncVersionAuthorizationCompletedEventHandler

        ''' <summary>
        ''' The action, the namespaces and the wrapped literal style must match the server. In
        ''' wrapped style, the method and parameter names become XML element names, so renaming a
        ''' parameter here changes the request the server sees. This holds for every operation in
        ''' this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Test", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Test() As Boolean
            ' New Object(-1) {} is an empty array, because the operation takes no arguments.
            ' Invoke blocks until the reply arrives and throws on a SOAP fault or a transport
            ' error.
            Dim results() As Object = Me.Invoke("Test", New Object(-1) {})
            ' results(0) holds the return value.
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Forwards to the overload below with userState Nothing, so both overloads share the same
        ''' callback setup.
        ''' </summary>
        Public Overloads Sub TestAsync()
            ' Passing Nothing as userState means this call cannot be singled out by CancelAsync.
            Me.TestAsync(Nothing)
        End Sub

        ''' <summary>
        ''' The completed event reports the outcome, including any error, instead of throwing. A
        ''' non-Nothing userState identifies this call for CancelAsync. Reusing a userState still
        ''' held by a pending call is rejected by the base class.
        ''' </summary>
        Public Overloads Sub TestAsync(ByVal userState As Object)
            ' If a first call runs on two threads at once, the field may be assigned twice. Both
            ' assignments point at the same method, so completion behaves the same either way.
            If (Me.TestOperationCompleted Is Nothing) Then
                ' The delegate is assigned only once, so every asynchronous Test call completes
                ' through the same method.
                Me.TestOperationCompleted = AddressOf Me.OnTestOperationCompleted
            End If
            ' The empty argument array must stay in step with the one in Test, because both
            ' describe the same operation with no parameters. InvokeAsync returns before the reply
            ' arrives.
            Me.InvokeAsync("Test", New Object(-1) {}, Me.TestOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The parameter is typed Object to fit SendOrPostCallback. The cast inside relies on the
        ''' base class passing InvokeCompletedEventArgs.
        ''' </summary>
        Private Sub OnTestOperationCompleted(ByVal arg As Object)
            ' TestCompletedEvent is the hidden field Visual Basic declares for the event. Checking
            ' it skips building event arguments when no handler is attached. Every
            ' On...OperationCompleted method below follows the same pattern.
            If (Not (Me.TestCompletedEvent) Is Nothing) Then
                ' The base class hands this callback an InvokeCompletedEventArgs, which carries
                ' the results array along with the error, cancellation and user state.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' RaiseEvent calls the attached handlers one after another. An exception thrown by
                ' a handler stops the remaining handlers and propagates out of this method.
                RaiseEvent TestCompleted(Me, New TestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Invoke locates this method's metadata by the name string "GetDncStatus", so that string
        ''' and the method name must change together.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDncStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDncStatus(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String) As DncResultStruct
            ' The argument order must match the parameter order of the operation, because the
            ' array is serialized by position.
            Dim results() As Object = Me.Invoke("GetDncStatus", New Object() {inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5})
            ' results(0) already holds the object the XML serializer built from the response.
            ' CType only converts it from Object to DncResultStruct.
            Return CType(results(0),DncResultStruct)
        End Function

        ''' <summary>
        ''' This overload adds nothing of its own and exists so callers without a state object can
        ''' start the call.
        ''' </summary>
        Public Overloads Sub GetDncStatusAsync(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' All six values are forwarded unchanged, and Nothing is added as userState.
            Me.GetDncStatusAsync(inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5, Nothing)
        End Sub

        ''' <summary>
        ''' This is where the GetDncStatus asynchronous path really starts. The overload above only
        ''' feeds into it.
        ''' </summary>
        Public Overloads Sub GetDncStatusAsync(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal userState As Object)
            ' The callback is created lazily here, as in TestAsync, so every GetDncStatus
            ' completion arrives at OnGetDncStatusOperationCompleted.
            If (Me.GetDncStatusOperationCompleted Is Nothing) Then
                Me.GetDncStatusOperationCompleted = AddressOf Me.OnGetDncStatusOperationCompleted
            End If
            ' The argument array must list the same values in the same order as the blocking call.
            Me.InvokeAsync("GetDncStatus", New Object() {inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5}, Me.GetDncStatusOperationCompleted, userState)
        End Sub

        Private Sub OnGetDncStatusOperationCompleted(ByVal arg As Object)
            ' With no handler attached, nothing happens here, so the result and any error of the
            ' call are dropped without notice.
            If (Not (Me.GetDncStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event arguments take the whole results array, which for this operation holds
                ' the DncResultStruct at index 0.
                RaiseEvent GetDncStatusCompleted(Me, New GetDncStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends the same six leading values as GetDncStatus, followed by the three version parts,
        ''' nine values in total.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDncStatus2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDncStatus2(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short) As DncResultStruct
            ' The caller's version is sent as three Short parts, each limited to -32768..32767. A
            ' build number of 40000, for example, cannot be passed.
            Dim results() As Object = Me.Invoke("GetDncStatus2", New Object() {inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5, inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild})
            ' The reply type is the same DncResultStruct that GetDncStatus returns.
            Return CType(results(0),DncResultStruct)
        End Function

        Public Overloads Sub GetDncStatus2Async(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short)
            ' Forwards all nine values and adds Nothing for userState.
            Me.GetDncStatus2Async(inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5, inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, Nothing)
        End Sub

        Public Overloads Sub GetDncStatus2Async(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal userState As Object)
            ' Lazy creation of the GetDncStatus2 callback, separate from the GetDncStatus one.
            If (Me.GetDncStatus2OperationCompleted Is Nothing) Then
                Me.GetDncStatus2OperationCompleted = AddressOf Me.OnGetDncStatus2OperationCompleted
            End If
            ' The nine-element array must list the version parts last, in major, minor, build
            ' order, matching GetDncStatus2.
            Me.InvokeAsync("GetDncStatus2", New Object() {inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5, inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild}, Me.GetDncStatus2OperationCompleted, userState)
        End Sub

        Private Sub OnGetDncStatus2OperationCompleted(ByVal arg As Object)
            ' As in the other completion methods, the outcome is lost when no
            ' GetDncStatus2Completed handler is attached.
            If (Not (Me.GetDncStatus2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed into the event arguments
                ' unchanged.
                RaiseEvent GetDncStatus2Completed(Me, New GetDncStatus2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends the same six values as GetDncStatus, but the reply is a single Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDncAdminReset", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDncAdminReset(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String) As Boolean
            Dim results() As Object = Me.Invoke("GetDncAdminReset", New Object() {inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5})
            ' A failed request raises an exception from Invoke instead of reaching this line, so a
            ' False here came from the server's reply.
            Return CType(results(0),Boolean)
        End Function

        Public Overloads Sub GetDncAdminResetAsync(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' Same six values, with Nothing as userState.
            Me.GetDncAdminResetAsync(inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5, Nothing)
        End Sub

        Public Overloads Sub GetDncAdminResetAsync(ByVal inAnyKeySerial As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal userState As Object)
            If (Me.GetDncAdminResetOperationCompleted Is Nothing) Then
                Me.GetDncAdminResetOperationCompleted = AddressOf Me.OnGetDncAdminResetOperationCompleted
            End If
            ' The argument order must match GetDncAdminReset, since the array is serialized by
            ' position.
            Me.InvokeAsync("GetDncAdminReset", New Object() {inAnyKeySerial, inUK1, inUK2, inUK3, inUK4, inUK5}, Me.GetDncAdminResetOperationCompleted, userState)
        End Sub

        Private Sub OnGetDncAdminResetOperationCompleted(ByVal arg As Object)
            ' Returns silently when no GetDncAdminResetCompleted handler is attached.
            If (Not (Me.GetDncAdminResetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDncAdminResetCompleted(Me, New GetDncAdminResetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends three values: product, file type and the beta flag, in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetLatestUpdateOnly", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestUpdateOnly(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inIncludeBeta As Boolean) As UpdateResultStructure
            Dim results() As Object = Me.Invoke("GetLatestUpdateOnly", New Object() {inProduct, inFileType, inIncludeBeta})
            ' The reply is a single UpdateResultStructure taken from results(0).
            Return CType(results(0),UpdateResultStructure)
        End Function

        Public Overloads Sub GetLatestUpdateOnlyAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inIncludeBeta As Boolean)
            ' Forwards the three values and adds Nothing as userState.
            Me.GetLatestUpdateOnlyAsync(inProduct, inFileType, inIncludeBeta, Nothing)
        End Sub

        Public Overloads Sub GetLatestUpdateOnlyAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inIncludeBeta As Boolean, ByVal userState As Object)
            If (Me.GetLatestUpdateOnlyOperationCompleted Is Nothing) Then
                Me.GetLatestUpdateOnlyOperationCompleted = AddressOf Me.OnGetLatestUpdateOnlyOperationCompleted
            End If
            ' The beta flag is the last element here, matching the blocking call.
            Me.InvokeAsync("GetLatestUpdateOnly", New Object() {inProduct, inFileType, inIncludeBeta}, Me.GetLatestUpdateOnlyOperationCompleted, userState)
        End Sub

        Private Sub OnGetLatestUpdateOnlyOperationCompleted(ByVal arg As Object)
            ' The outcome of the call is discarded when no handler is attached.
            If (Not (Me.GetLatestUpdateOnlyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLatestUpdateOnlyCompleted(Me, New GetLatestUpdateOnlyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This is the only operation in this class with a ByRef parameter, so its results array
        ''' has two elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdateInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdateInfo(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByRef outTotalVersionHistory As String) As UpdateResultStructure
            ' outTotalVersionHistory is an in/out parameter, so its incoming value is sent as part
            ' of the request.
            Dim results() As Object = Me.Invoke("GetUpdateInfo", New Object() {inProduct, inFileType, inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, outTotalVersionHistory})
            ' The out value comes back in results(1), after the return value in results(0). It
            ' overwrites the caller's variable.
            outTotalVersionHistory = CType(results(1),String)
            ' If Invoke throws, neither assignment runs, and the caller's outTotalVersionHistory
            ' keeps its incoming value.
            Return CType(results(0),UpdateResultStructure)
        End Function

        ''' <summary>
        ''' The async overloads take outTotalVersionHistory by value, so the caller's variable is
        ''' never updated. The returned text arrives only with GetUpdateInfoCompleted.
        ''' </summary>
        Public Overloads Sub GetUpdateInfoAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal outTotalVersionHistory As String)
            ' Forwards the six values and adds Nothing as userState.
            Me.GetUpdateInfoAsync(inProduct, inFileType, inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, outTotalVersionHistory, Nothing)
        End Sub

        Public Overloads Sub GetUpdateInfoAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal outTotalVersionHistory As String, ByVal userState As Object)
            ' Lazy creation of the GetUpdateInfo callback, used by both overloads.
            If (Me.GetUpdateInfoOperationCompleted Is Nothing) Then
                Me.GetUpdateInfoOperationCompleted = AddressOf Me.OnGetUpdateInfoOperationCompleted
            End If
            ' The incoming text still goes in the sixth position, exactly as in the blocking call,
            ' so the server receives the same request.
            Me.InvokeAsync("GetUpdateInfo", New Object() {inProduct, inFileType, inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, outTotalVersionHistory}, Me.GetUpdateInfoOperationCompleted, userState)
        End Sub

        Private Sub OnGetUpdateInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUpdateInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' invokeArgs.Results holds both the UpdateResultStructure at index 0 and the
                ' returned history text at index 1. The whole array is handed to the event
                ' arguments.
                RaiseEvent GetUpdateInfoCompleted(Me, New GetUpdateInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same shape as GetDncStatus, except the first value is inSystemID and the reply is a
        ''' MonitoringResultStruct.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMonitoringStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMonitoringStatus(ByVal inSystemID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String) As MonitoringResultStruct
            Dim results() As Object = Me.Invoke("GetMonitoringStatus", New Object() {inSystemID, inUK1, inUK2, inUK3, inUK4, inUK5})
            ' The cast reads only index 0, because this operation has no ByRef parameters.
            Return CType(results(0),MonitoringResultStruct)
        End Function

        Public Overloads Sub GetMonitoringStatusAsync(ByVal inSystemID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' Forwards the six values and adds Nothing as userState.
            Me.GetMonitoringStatusAsync(inSystemID, inUK1, inUK2, inUK3, inUK4, inUK5, Nothing)
        End Sub

        Public Overloads Sub GetMonitoringStatusAsync(ByVal inSystemID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal userState As Object)
            If (Me.GetMonitoringStatusOperationCompleted Is Nothing) Then
                Me.GetMonitoringStatusOperationCompleted = AddressOf Me.OnGetMonitoringStatusOperationCompleted
            End If
            ' inSystemID must stay first in this array, as in the blocking call.
            Me.InvokeAsync("GetMonitoringStatus", New Object() {inSystemID, inUK1, inUK2, inUK3, inUK4, inUK5}, Me.GetMonitoringStatusOperationCompleted, userState)
        End Sub

        Private Sub OnGetMonitoringStatusOperationCompleted(ByVal arg As Object)
            ' The same guard as elsewhere: the outcome is dropped when no handler is attached.
            If (Not (Me.GetMonitoringStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMonitoringStatusCompleted(Me, New GetMonitoringStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends four values and no UK strings: the three version parts followed by inScope.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDncUpdated", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDncUpdated(ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal inScope As ScopeTypes) As DncUpdateStructure
            ' The version parts are Short here as well, so each is limited to -32768..32767.
            Dim results() As Object = Me.Invoke("GetDncUpdated", New Object() {inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, inScope})
            ' The reply is a single DncUpdateStructure.
            Return CType(results(0),DncUpdateStructure)
        End Function

        Public Overloads Sub GetDncUpdatedAsync(ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal inScope As ScopeTypes)
            ' Forwards the four values and adds Nothing as userState.
            Me.GetDncUpdatedAsync(inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, inScope, Nothing)
        End Sub

        Public Overloads Sub GetDncUpdatedAsync(ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal inScope As ScopeTypes, ByVal userState As Object)
            If (Me.GetDncUpdatedOperationCompleted Is Nothing) Then
                Me.GetDncUpdatedOperationCompleted = AddressOf Me.OnGetDncUpdatedOperationCompleted
            End If
            ' Version parts come first and the scope last, as in GetDncUpdated.
            Me.InvokeAsync("GetDncUpdated", New Object() {inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, inScope}, Me.GetDncUpdatedOperationCompleted, userState)
        End Sub

        Private Sub OnGetDncUpdatedOperationCompleted(ByVal arg As Object)
            ' Returns without raising anything when GetDncUpdatedCompleted has no handler.
            If (Not (Me.GetDncUpdatedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDncUpdatedCompleted(Me, New GetDncUpdatedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends two values only. Unlike GetHTMLVersionHistory, it has no beta flag.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetVersionHistory", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVersionHistory(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes) As String
            Dim results() As Object = Me.Invoke("GetVersionHistory", New Object() {inProduct, inFileType})
            ' The reply is read as a single String from results(0).
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetVersionHistoryAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes)
            ' Forwards the two values and adds Nothing as userState.
            Me.GetVersionHistoryAsync(inProduct, inFileType, Nothing)
        End Sub

        Public Overloads Sub GetVersionHistoryAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal userState As Object)
            If (Me.GetVersionHistoryOperationCompleted Is Nothing) Then
                Me.GetVersionHistoryOperationCompleted = AddressOf Me.OnGetVersionHistoryOperationCompleted
            End If
            ' Product first, file type second, matching the blocking call.
            Me.InvokeAsync("GetVersionHistory", New Object() {inProduct, inFileType}, Me.GetVersionHistoryOperationCompleted, userState)
        End Sub

        Private Sub OnGetVersionHistoryOperationCompleted(ByVal arg As Object)
            ' The outcome of the call is dropped when no handler is attached.
            If (Not (Me.GetVersionHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVersionHistoryCompleted(Me, New GetVersionHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes the same arguments as GetLatestUpdateOnly, but the reply is one String instead of
        ''' an UpdateResultStructure.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetHTMLVersionHistory", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHTMLVersionHistory(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inIncludeBeta As Boolean) As String
            Dim results() As Object = Me.Invoke("GetHTMLVersionHistory", New Object() {inProduct, inFileType, inIncludeBeta})
            ' The HTML text comes back as a single String from results(0).
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetHTMLVersionHistoryAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inIncludeBeta As Boolean)
            ' Forwards the three values and adds Nothing as userState.
            Me.GetHTMLVersionHistoryAsync(inProduct, inFileType, inIncludeBeta, Nothing)
        End Sub

        Public Overloads Sub GetHTMLVersionHistoryAsync(ByVal inProduct As UpdateProductTypes, ByVal inFileType As UpdateFileTypes, ByVal inIncludeBeta As Boolean, ByVal userState As Object)
            If (Me.GetHTMLVersionHistoryOperationCompleted Is Nothing) Then
                Me.GetHTMLVersionHistoryOperationCompleted = AddressOf Me.OnGetHTMLVersionHistoryOperationCompleted
            End If
            ' The beta flag comes last, as in the blocking call.
            Me.InvokeAsync("GetHTMLVersionHistory", New Object() {inProduct, inFileType, inIncludeBeta}, Me.GetHTMLVersionHistoryOperationCompleted, userState)
        End Sub

        Private Sub OnGetHTMLVersionHistoryOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHTMLVersionHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetHTMLVersionHistoryCompleted(Me, New GetHTMLVersionHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The attribute on the return type tells the XML serializer that array items are not
        ''' nillable. It has to agree with how the service describes the item elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFreeBannerAds", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFreeBannerAds(ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal inDownloadSource As FWDNCFreeDownloadSources) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> FreeAdStructure()
            Dim results() As Object = Me.Invoke("GetFreeBannerAds", New Object() {inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, inDownloadSource})
            ' CType converts results(0) to a FreeAdStructure array, which the serializer built
            ' from the repeated item elements in the reply.
            Return CType(results(0),FreeAdStructure())
        End Function

        Public Overloads Sub GetFreeBannerAdsAsync(ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal inDownloadSource As FWDNCFreeDownloadSources)
            ' Forwards the four values and adds Nothing as userState.
            Me.GetFreeBannerAdsAsync(inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, inDownloadSource, Nothing)
        End Sub

        Public Overloads Sub GetFreeBannerAdsAsync(ByVal inCurrentMajorVersion As Short, ByVal inCurrentMinorVersion As Short, ByVal inCurrentBuild As Short, ByVal inDownloadSource As FWDNCFreeDownloadSources, ByVal userState As Object)
            If (Me.GetFreeBannerAdsOperationCompleted Is Nothing) Then
                Me.GetFreeBannerAdsOperationCompleted = AddressOf Me.OnGetFreeBannerAdsOperationCompleted
            End If
            ' The three version parts come first and inDownloadSource last, matching
            ' GetFreeBannerAds.
            Me.InvokeAsync("GetFreeBannerAds", New Object() {inCurrentMajorVersion, inCurrentMinorVersion, inCurrentBuild, inDownloadSource}, Me.GetFreeBannerAdsOperationCompleted, userState)
        End Sub

        Private Sub OnGetFreeBannerAdsOperationCompleted(ByVal arg As Object)
            ' The outcome is dropped when GetFreeBannerAdsCompleted has no handler.
            If (Not (Me.GetFreeBannerAdsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFreeBannerAdsCompleted(Me, New GetFreeBannerAdsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends nine values with inSerial last, after the five UK strings. The reply is one Long.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RequestKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestKey(ByVal inProduct As KnowledgeBaseProducts, ByVal inDescription As String, ByVal inSystemInfo As String, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal inSerial As Long) As Long
            ' The nine values are serialized by position and must keep this order.
            Dim results() As Object = Me.Invoke("RequestKey", New Object() {inProduct, inDescription, inSystemInfo, inUK1, inUK2, inUK3, inUK4, inUK5, inSerial})
            ' Unboxes the Long that the serializer produced from the reply.
            Return CType(results(0),Long)
        End Function

        Public Overloads Sub RequestKeyAsync(ByVal inProduct As KnowledgeBaseProducts, ByVal inDescription As String, ByVal inSystemInfo As String, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal inSerial As Long)
            ' Forwards all nine values and adds Nothing as userState.
            Me.RequestKeyAsync(inProduct, inDescription, inSystemInfo, inUK1, inUK2, inUK3, inUK4, inUK5, inSerial, Nothing)
        End Sub

        Public Overloads Sub RequestKeyAsync(ByVal inProduct As KnowledgeBaseProducts, ByVal inDescription As String, ByVal inSystemInfo As String, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal inSerial As Long, ByVal userState As Object)
            If (Me.RequestKeyOperationCompleted Is Nothing) Then
                Me.RequestKeyOperationCompleted = AddressOf Me.OnRequestKeyOperationCompleted
            End If
            ' The argument order here must match RequestKey exactly, with inProduct first and
            ' inSerial last.
            Me.InvokeAsync("RequestKey", New Object() {inProduct, inDescription, inSystemInfo, inUK1, inUK2, inUK3, inUK4, inUK5, inSerial}, Me.RequestKeyOperationCompleted, userState)
        End Sub

        Private Sub OnRequestKeyOperationCompleted(ByVal arg As Object)
            ' The outcome is dropped when RequestKeyCompleted has no handler.
            If (Not (Me.RequestKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestKeyCompleted(Me, New RequestKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes a Long ID and the five UK strings, and returns one String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadKey(ByVal inID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String) As String
            Dim results() As Object = Me.Invoke("DownloadKey", New Object() {inID, inUK1, inUK2, inUK3, inUK4, inUK5})
            ' The String reply is read from results(0).
            Return CType(results(0),String)
        End Function

        Public Overloads Sub DownloadKeyAsync(ByVal inID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' Forwards the six values and adds Nothing as userState.
            Me.DownloadKeyAsync(inID, inUK1, inUK2, inUK3, inUK4, inUK5, Nothing)
        End Sub

        Public Overloads Sub DownloadKeyAsync(ByVal inID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal userState As Object)
            If (Me.DownloadKeyOperationCompleted Is Nothing) Then
                Me.DownloadKeyOperationCompleted = AddressOf Me.OnDownloadKeyOperationCompleted
            End If
            ' inID must stay first in this array, as in the blocking call.
            Me.InvokeAsync("DownloadKey", New Object() {inID, inUK1, inUK2, inUK3, inUK4, inUK5}, Me.DownloadKeyOperationCompleted, userState)
        End Sub

        Private Sub OnDownloadKeyOperationCompleted(ByVal arg As Object)
            ' The outcome of the call is dropped when no handler is attached.
            If (Not (Me.DownloadKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadKeyCompleted(Me, New DownloadKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns nothing, so its asynchronous form reports completion without results.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CancelKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub CancelKey(ByVal inID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' There is no return value, so the results array is discarded. A failure still
            ' surfaces as an exception from Invoke.
            Me.Invoke("CancelKey", New Object() {inID, inUK1, inUK2, inUK3, inUK4, inUK5})
        End Sub

        Public Overloads Sub CancelKeyAsync(ByVal inID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' Forwards the six values and adds Nothing as userState.
            Me.CancelKeyAsync(inID, inUK1, inUK2, inUK3, inUK4, inUK5, Nothing)
        End Sub

        Public Overloads Sub CancelKeyAsync(ByVal inID As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal userState As Object)
            If (Me.CancelKeyOperationCompleted Is Nothing) Then
                Me.CancelKeyOperationCompleted = AddressOf Me.OnCancelKeyOperationCompleted
            End If
            ' Even with no return value, the call still completes through
            ' OnCancelKeyOperationCompleted.
            Me.InvokeAsync("CancelKey", New Object() {inID, inUK1, inUK2, inUK3, inUK4, inUK5}, Me.CancelKeyOperationCompleted, userState)
        End Sub

        Private Sub OnCancelKeyOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelKeyCompletedEvent) Is Nothing) Then
                ' The cast is still needed to read Error, Cancelled and UserState, even though
                ' Results is never used for this operation.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' CancelKey returns nothing, so completion uses plain AsyncCompletedEventArgs with
                ' no results.
                RaiseEvent CancelKeyCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same six-value shape as DownloadKey, with inLastKeySN in place of inID, but the reply is
        ''' an array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadMoreKeys", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadMoreKeys(ByVal inLastKeySN As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> NewFWDncKey()
            ' inLastKeySN is sent as a 64-bit value. The returned array is cast directly to
            ' NewFWDncKey().
            Dim results() As Object = Me.Invoke("DownloadMoreKeys", New Object() {inLastKeySN, inUK1, inUK2, inUK3, inUK4, inUK5})
            ' The returned array comes from the repeated item elements in the reply. The attribute
            ' on the return type marks those items as not nillable.
            Return CType(results(0),NewFWDncKey())
        End Function

        Public Overloads Sub DownloadMoreKeysAsync(ByVal inLastKeySN As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' Forwards the six values and adds Nothing as userState.
            Me.DownloadMoreKeysAsync(inLastKeySN, inUK1, inUK2, inUK3, inUK4, inUK5, Nothing)
        End Sub

        Public Overloads Sub DownloadMoreKeysAsync(ByVal inLastKeySN As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal userState As Object)
            If (Me.DownloadMoreKeysOperationCompleted Is Nothing) Then
                Me.DownloadMoreKeysOperationCompleted = AddressOf Me.OnDownloadMoreKeysOperationCompleted
            End If
            ' inLastKeySN must stay first in this array, as in the blocking call.
            Me.InvokeAsync("DownloadMoreKeys", New Object() {inLastKeySN, inUK1, inUK2, inUK3, inUK4, inUK5}, Me.DownloadMoreKeysOperationCompleted, userState)
        End Sub

        Private Sub OnDownloadMoreKeysOperationCompleted(ByVal arg As Object)
            ' The outcome is dropped when DownloadMoreKeysCompleted has no handler.
            If (Not (Me.DownloadMoreKeysCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadMoreKeysCompleted(Me, New DownloadMoreKeysCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Its request matches DownloadMoreKeys value for value. Only the operation name and the
        ''' reply type differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDncVersionAuthorization", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDncVersionAuthorization(ByVal inLastKeySN As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String) As MaxVersionStruct
            ' This takes the same argument shape as DownloadMoreKeys but returns a single
            ' MaxVersionStruct.
            Dim results() As Object = Me.Invoke("GetDncVersionAuthorization", New Object() {inLastKeySN, inUK1, inUK2, inUK3, inUK4, inUK5})
            ' The reply is a single MaxVersionStruct from results(0).
            Return CType(results(0),MaxVersionStruct)
        End Function

        Public Overloads Sub GetDncVersionAuthorizationAsync(ByVal inLastKeySN As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String)
            ' Forwards the six values and adds Nothing as userState.
            Me.GetDncVersionAuthorizationAsync(inLastKeySN, inUK1, inUK2, inUK3, inUK4, inUK5, Nothing)
        End Sub

        Public Overloads Sub GetDncVersionAuthorizationAsync(ByVal inLastKeySN As Long, ByVal inUK1 As String, ByVal inUK2 As String, ByVal inUK3 As String, ByVal inUK4 As String, ByVal inUK5 As String, ByVal userState As Object)
            If (Me.GetDncVersionAuthorizationOperationCompleted Is Nothing) Then
                Me.GetDncVersionAuthorizationOperationCompleted = AddressOf Me.OnGetDncVersionAuthorizationOperationCompleted
            End If
            ' inLastKeySN comes first here as well, followed by the five UK strings.
            Me.InvokeAsync("GetDncVersionAuthorization", New Object() {inLastKeySN, inUK1, inUK2, inUK3, inUK4, inUK5}, Me.GetDncVersionAuthorizationOperationCompleted, userState)
        End Sub

        Private Sub OnGetDncVersionAuthorizationOperationCompleted(ByVal arg As Object)
            ' As in every other completion method, nothing is raised when no handler is attached.
            If (Not (Me.GetDncVersionAuthorizationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDncVersionAuthorizationCompleted(Me, New GetDncVersionAuthorizationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending asynchronous call that was started with the same userState object.
        ''' It only forwards to the base class, so it behaves the same when reached through a
        ''' base-class reference.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The callback fields hold one delegate per operation rather than per call, so this
            ' class has no per-call state of its own to clear when a call is cancelled.
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' An endpoint counts as local when its host name is "localhost" in any letter case and its
        ''' port is 1024 or more.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local instead of reaching the Uri constructor below.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning False here makes the constructor treat an unset setting as not local.
                ' It therefore marks credentials as explicit, and later Url changes never reset
                ' them.
                Return false
            End If
            ' A relative or malformed address makes this constructor throw UriFormatException. The
            ' exception escapes to the constructor or to the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port falls back to the scheme's default when the address names no port, for
            ' example 80 for http, which is below 1024. So a localhost address without a port
            ' counts as not local. The host must be the name localhost: a loopback address written
            ' in digits fails the comparison.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Example: a localhost address on port 8080 has a port of at least 1024 and a
                ' matching host, so it returns True here.
                Return true
            End If
            ' Reached for any other host, and for localhost on a port below 1024.
            Return false
        End Function
    End Class

End Namespace
