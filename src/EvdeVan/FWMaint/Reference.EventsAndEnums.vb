' The rest of the maintenance service proxy: the completion delegates, the two remaining
' event-argument classes and the enums that Reference.vb and Reference.DataTypes.vb use. The service
' description is not in the tree, so the enum members are the plainest names that fit the fields.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FWMaint

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DownloadMoreKeysCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the values the finished service call returned; Result reads only element 0, so
        ''' whoever builds this object must pass an array with at least one element.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly can build one; the error, the cancel flag and the
        ''' caller's state go to the base class, which exposes them as Error, Cancelled and
        ''' UserState to the completion handler.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base is set up before the results are stored, so Result's check can see whether
            ' the call failed or was cancelled.
            MyBase.New(exception, cancelled, userState)
            ' Stores the caller's array itself, so a later change to that array shows through
            ' Result.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As NewFWDncKey()
            Get
                ' Throws InvalidOperationException when the call was cancelled, or a
                ' TargetInvocationException wrapping Error when it failed, so the cast below runs
                ' only after a successful call; a handler should test Error and Cancelled first to
                ' avoid the throw.
                Me.RaiseExceptionIfNecessary
                ' May be Nothing or a zero-length array on success; check Length first.
                Return CType(Me.results(0),NewFWDncKey())
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDncVersionAuthorizationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Same layout as in DownloadMoreKeysCompletedEventArgs: element 0 is the service's answer,
        ''' read by Result.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Called only from within this assembly; the base class keeps the error, cancel flag and
        ''' user state that Result checks before reading the results.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Must run first so that RaiseExceptionIfNecessary in Result sees this call's Error
            ' and Cancelled values.
            MyBase.New(exception, cancelled, userState)
            ' Keeps a reference to the caller's array; nothing is read from it until Result is
            ' called.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As MaxVersionStruct
            Get
                ' Stops on a failed or cancelled call before the cast; the cast itself throws
                ' InvalidCastException if element 0 holds a value of another type.
                Me.RaiseExceptionIfNecessary
                ' May be Nothing on a successful call; test before use.
                Return CType(Me.results(0),MaxVersionStruct)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub TestCompletedEventHandler(ByVal sender As Object, ByVal e As TestCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDncStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetDncStatusCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDncStatus2CompletedEventHandler(ByVal sender As Object, ByVal e As GetDncStatus2CompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDncAdminResetCompletedEventHandler(ByVal sender As Object, ByVal e As GetDncAdminResetCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetLatestUpdateOnlyCompletedEventHandler(ByVal sender As Object, ByVal e As GetLatestUpdateOnlyCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetUpdateInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetUpdateInfoCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetMonitoringStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetMonitoringStatusCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDncUpdatedCompletedEventHandler(ByVal sender As Object, ByVal e As GetDncUpdatedCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetVersionHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As GetVersionHistoryCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetHTMLVersionHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As GetHTMLVersionHistoryCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetFreeBannerAdsCompletedEventHandler(ByVal sender As Object, ByVal e As GetFreeBannerAdsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub RequestKeyCompletedEventHandler(ByVal sender As Object, ByVal e As RequestKeyCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub DownloadKeyCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadKeyCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub CancelKeyCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub DownloadMoreKeysCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadMoreKeysCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDncVersionAuthorizationCompletedEventHandler(ByVal sender As Object, ByVal e As GetDncVersionAuthorizationCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum ChangeTypes

        '''<remarks/>
        NewFeature

        '''<remarks/>
        Fix

        '''<remarks/>
        Change
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum ScopeTypes

        '''<remarks/>
        All

        '''<remarks/>
        Server

        '''<remarks/>
        Client
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum KeyValidTypes

        '''<remarks/>
        Valid

        '''<remarks/>
        Invalid

        '''<remarks/>
        Cancelled
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum KnowledgeBaseProducts

        '''<remarks/>
        DNC

        '''<remarks/>
        Monitoring
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum FWDNCFreeDownloadSources

        '''<remarks/>
        Website

        '''<remarks/>
        Other
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum UpdateProductTypes

        '''<remarks/>
        DNC

        '''<remarks/>
        Monitoring
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum UpdateFileTypes

        '''<remarks/>
        Setup

        '''<remarks/>
        Zip
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum UpdateStatusTypes

        '''<remarks/>
        Released

        '''<remarks/>
        Beta

        '''<remarks/>
        Withdrawn
    End Enum

End Namespace
