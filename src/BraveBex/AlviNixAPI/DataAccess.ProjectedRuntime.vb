Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    ' The slice between DataAccess.asmx.vb and DataAccess.MachineLists.vb: the members of it that the
    ' proxy and its callers use.
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Runs as the callback that InvokeAsync calls when a GetProjectedRuntime call ends. The
        ''' base class passes arg as an InvokeCompletedEventArgs carrying the results, error, cancel
        ''' flag and user state.
        ''' </summary>
        Private Sub OnGetProjectedRuntimeOperationCompleted(ByVal arg As Object)
            ' GetProjectedRuntimeCompletedEvent is the hidden field VB keeps for the event. It is
            ' Nothing while no handler is attached, and in that case no args object is built at
            ' all.
            If (Not (Me.GetProjectedRuntimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results pass through untouched. GetProjectedRuntimeCompletedEventArgs reads the
                ' Long from index 0 and rethrows any error only when a handler reads Result.
                RaiseEvent GetProjectedRuntimeCompleted(Me, New GetProjectedRuntimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetProjectedRuntime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetProjectedRuntime(ByVal inCncName As String, ByVal inValue As Long)
            ' Invoke sends the request and waits for the reply. Its returned array is dropped
            ' because this web method returns nothing.
            Me.Invoke("SetProjectedRuntime", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetProjectedRuntimeAsync(ByVal inCncName As String, ByVal inValue As Long)
            ' Passes Nothing as the user state, so each call made through this overload reaches
            ' handlers with UserState equal to Nothing.
            Me.SetProjectedRuntimeAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetProjectedRuntimeAsync(ByVal inCncName As String, ByVal inValue As Long, ByVal userState As Object)
            ' The callback delegate is created on first use and then reused for later calls.
            If (Me.SetProjectedRuntimeOperationCompleted Is Nothing) Then
                Me.SetProjectedRuntimeOperationCompleted = AddressOf Me.OnSetProjectedRuntimeOperationCompleted
            End If
            ' Arguments go in the order of the web method's parameters. The stored callback runs
            ' when the reply or a failure arrives.
            Me.InvokeAsync("SetProjectedRuntime", New Object() {inCncName, inValue}, Me.SetProjectedRuntimeOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetProjectedRuntimeOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetProjectedRuntimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain AsyncCompletedEventArgs is enough because there is no result to carry.
                ' Handlers learn the outcome only from Error and Cancelled.
                RaiseEvent SetProjectedRuntimeCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMachineCount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMachineCount() As Integer
            ' New Object(-1) {} is a zero-length array, matching an operation that takes no
            ' parameters.
            Dim results() As Object = Me.Invoke("GetMachineCount", New Object(-1) {})
            ' results(0) holds the deserialized return value. Under Option Strict Off, CType
            ' converts it at run time and throws InvalidCastException if it cannot.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMachineCountAsync()
            Me.GetMachineCountAsync(Nothing)
        End Sub
    End Class
    
End Namespace
