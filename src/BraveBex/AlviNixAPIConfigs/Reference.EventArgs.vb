' Holds two XML-serializable records, one for watched variables and one for watched PMC bits, plus
' a set of AsyncCompletedEventArgs subclasses that return the outcome of asynchronous web service
' calls. Each event-args class gets the raw results array in its Friend constructor, together with
' any error, a cancellation flag and the caller's state. It keeps the array privately and exposes
' a typed Result. Result first lets the base class throw for a failed or cancelled call, and only
' then converts element 0 of the array. The two record types travel inside those results:
' GetVariableConfig returns an array of VariableListItem and GetPmcConfig an array of
' PmcBitListItem.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace AlviNixAPIConfigs
    
    ''' <summary>
    ''' SerializableAttribute lets runtime serialization copy the private fields below.
    ''' XmlTypeAttribute puts the type in the namespace it names, so XmlSerializer matches elements
    ''' from the service's schema. If that namespace is changed, incoming elements are no longer
    ''' recognized and the properties keep their defaults. DebuggerStepThrough makes the debugger
    ''' step over these accessors.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class VariableListItem
        Inherits Object
        
        ''' <summary>
        ''' Each private field backs exactly one public property. XmlSerializer reads and writes the
        ''' public properties, while SerializableAttribute-based serialization works on these
        ''' fields, so renaming a field affects only the second path.
        ''' </summary>
        Private instanceField As Integer
        
        ''' <summary>
        ''' Address is an Integer here but a String in PmcBitListItem, so the two kinds of address
        ''' cannot be assigned to each other without a conversion.
        ''' </summary>
        Private addressField As Integer
        
        ''' <summary>
        ''' As a value type this field always has a value and is always serialized; an item that was
        ''' never filled in carries 0, not an empty marker.
        ''' </summary>
        Private valueField As Double
        
        ''' <summary>
        ''' When never set, this is DateTime.MinValue. Nothing here records the Kind or time zone of
        ''' the stamp, so the reader must know how the sender produced it.
        ''' </summary>
        Private valueUpdatedField As Date
        
        ''' <summary>
        ''' The only reference-typed field in this class. It may be Nothing, and XmlSerializer omits
        ''' a Nothing string element by default instead of writing an empty one.
        ''' </summary>
        Private descriptionField As String
        
        ''' <summary>
        ''' Typed as VariableWatchType, unlike PmcBitListItem, which uses PmcBitWatchType for the
        ''' same property name; the two are not interchangeable.
        ''' </summary>
        Private watchTypeField As VariableWatchType
        
        ''' <summary>
        ''' EventActions is the one watch-related type both record classes share, so a change to it
        ''' affects variable and PMC-bit watches alike.
        ''' </summary>
        Private watchActionField As EventActions
        
        ''' <summary>
        ''' WatchMin and WatchMax are stored independently with no check between them. A pair such
        ''' as Min 10 and Max 5 is kept exactly as given, and any range logic lives with whoever
        ''' reads them.
        ''' </summary>
        Private watchMinField As Double
        
        Private watchMaxField As Double
        
        ''' <summary>
        ''' ConditionMet and ActionPerformed both start as False and are changed only through their
        ''' setters; the class never resets one when the other changes.
        ''' </summary>
        Private conditionMetField As Boolean
        
        Private actionPerformedField As Boolean
        
        ''' <summary>
        ''' No range check applies; zero or negative minutes are stored and serialized as given.
        ''' </summary>
        Private thresholdMinutesField As Integer
        
        ''' <summary>
        ''' Path and Axis are Short, so only -32768 to 32767 fit. A larger number in incoming XML
        ''' cannot be read into these properties.
        ''' </summary>
        Private pathField As Short
        
        Private axisField As Short
        
        Private varTypeField As VariableTypes
        
        '''<remarks/>
        Public Property Instance() As Integer
            Get
                ' Every accessor in both record classes is a plain pass-through with no
                ' validation, conversion or change notification. Whatever a setter receives is
                ' what the getter and the serializer see.
                Return Me.instanceField
            End Get
            Set
                Me.instanceField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Address() As Integer
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Value() As Double
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ValueUpdated() As Date
            Get
                Return Me.valueUpdatedField
            End Get
            Set
                Me.valueUpdatedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WatchType() As VariableWatchType
            Get
                Return Me.watchTypeField
            End Get
            Set
                Me.watchTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WatchAction() As EventActions
            Get
                Return Me.watchActionField
            End Get
            Set
                Me.watchActionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WatchMin() As Double
            Get
                Return Me.watchMinField
            End Get
            Set
                Me.watchMinField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WatchMax() As Double
            Get
                Return Me.watchMaxField
            End Get
            Set
                Me.watchMaxField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ConditionMet() As Boolean
            Get
                Return Me.conditionMetField
            End Get
            Set
                Me.conditionMetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ActionPerformed() As Boolean
            Get
                Return Me.actionPerformedField
            End Get
            Set
                Me.actionPerformedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ThresholdMinutes() As Integer
            Get
                Return Me.thresholdMinutesField
            End Get
            Set
                Me.thresholdMinutesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Path() As Short
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Axis() As Short
            Get
                Return Me.axisField
            End Get
            Set
                Me.axisField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VarType() As VariableTypes
            Get
                Return Me.varTypeField
            End Get
            Set
                ' A setter called with the same value twice just stores it again; there is no
                ' comparison or event.
                Me.varTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class PmcBitListItem
        Inherits Object
        
        ''' <summary>
        ''' PmcBitListItem carries its own CncName, whereas VariableListItem has no such field, so a
        ''' PMC bit entry can name its controller directly.
        ''' </summary>
        Private cncNameField As String
        
        ''' <summary>
        ''' A String address, so its format is not checked here. Any text, including Nothing or an
        ''' empty string, is accepted and serialized as is.
        ''' </summary>
        Private addressField As String
        
        ''' <summary>
        ''' BitOn defaults to False, so an item that was never updated cannot be told apart from one
        ''' whose bit is off unless BitOnUpdated is checked too.
        ''' </summary>
        Private bitOnField As Boolean
        
        Private descriptionField As String
        
        ''' <summary>
        ''' Defaults to DateTime.MinValue when never set, like ValueUpdated in VariableListItem.
        ''' </summary>
        Private bitOnUpdatedField As Date
        
        ''' <summary>
        ''' PmcBitWatchType is distinct from VariableWatchType, although both classes expose it
        ''' under the same WatchType name.
        ''' </summary>
        Private watchTypeField As PmcBitWatchType
        
        Private watchActionField As EventActions
        
        Private conditionMetField As Boolean
        
        Private actionPerformedField As Boolean
        
        ''' <summary>
        ''' Unchecked Integer, like its counterpart in VariableListItem; negative values pass
        ''' through.
        ''' </summary>
        Private thresholdMinutesField As Integer
        
        ''' <summary>
        ''' Instance is declared last here but first in VariableListItem; code that maps between the
        ''' two classes should go by property name, not position.
        ''' </summary>
        Private instanceField As Integer
        
        '''<remarks/>
        Public Property CncName() As String
            Get
                ' Returns the stored reference directly, so a Nothing CncName reaches callers
                ' unchanged.
                Return Me.cncNameField
            End Get
            Set
                Me.cncNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Address() As String
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BitOn() As Boolean
            Get
                Return Me.bitOnField
            End Get
            Set
                Me.bitOnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BitOnUpdated() As Date
            Get
                Return Me.bitOnUpdatedField
            End Get
            Set
                Me.bitOnUpdatedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WatchType() As PmcBitWatchType
            Get
                Return Me.watchTypeField
            End Get
            Set
                Me.watchTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WatchAction() As EventActions
            Get
                Return Me.watchActionField
            End Get
            Set
                Me.watchActionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ConditionMet() As Boolean
            Get
                Return Me.conditionMetField
            End Get
            Set
                Me.conditionMetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ActionPerformed() As Boolean
            Get
                Return Me.actionPerformedField
            End Get
            Set
                Me.actionPerformedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ThresholdMinutes() As Integer
            Get
                Return Me.thresholdMinutesField
            End Get
            Set
                Me.thresholdMinutesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Instance() As Integer
            Get
                Return Me.instanceField
            End Get
            Set
                Me.instanceField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values the service call produced. Only element 0 is ever read by Result, and
        ''' the array is never changed after construction.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can create these arguments; callers outside
        ''' receive them and cannot build their own.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the exception, the cancelled flag and userState, and exposes
            ' them as Error, Cancelled and UserState; Result relies on that stored state.
            MyBase.New(exception, cancelled, userState)
            ' An array assignment copies the reference, so this object and whoever built the array
            ' share the same elements.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException that wraps Error if the call failed, or an
                ' InvalidOperationException if it was cancelled. Callers should check Error and
                ' Cancelled before reading Result, or catch these exceptions.
                Me.RaiseExceptionIfNecessary
                ' Reached only for a successful call. An empty results array raises
                ' IndexOutOfRangeException here. A Nothing element yields Nothing, and a
                ' non-string value is converted through VB's string conversion; for example, a
                ' boxed 5 gives "5".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEZSocketProgramIdSourceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as in TestCompletedEventArgs: element 0 carries the typed result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ProgramIdSourceTypes
            Get
                Me.RaiseExceptionIfNecessary
                ' The conversion runs only after the error check passes. If element 0 holds
                ' something that cannot be converted to ProgramIdSourceTypes, an
                ' InvalidCastException is raised from this getter rather than from the call
                ' itself.
                Return CType(Me.results(0),ProgramIdSourceTypes)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEZSocketProgramIdSourceAddressCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the address as text. It pairs with the source returned by
                ' GetEZSocketProgramIdSource, which the caller obtains through a separate call.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFidiaPollFilenameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' VB's Boolean conversion accepts more than a boxed Boolean. A Nothing element
                ' gives False, the string "True" gives True, and a nonzero number such as 3 also
                ' gives True.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVariableConfigCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As VariableListItem()
            Get
                Me.RaiseExceptionIfNecessary
                ' A direct array cast, so the caller receives the same array instance held in
                ' results. Changing its elements changes what any later read of Result returns. A
                ' Nothing element gives Nothing, and callers must handle that as well as an empty
                ' array.
                Return CType(Me.results(0),VariableListItem())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPmcConfigCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As PmcBitListItem()
            Get
                Me.RaiseExceptionIfNecessary
                ' Same sharing rules as GetVariableConfig: each PmcBitListItem in the returned
                ' array is the stored object, not a copy. An element of a different array type
                ' raises InvalidCastException.
                Return CType(Me.results(0),PmcBitListItem())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPartCounterSourceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As PartCounterSourceTypes
            Get
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 to PartCounterSourceTypes after the error and cancellation
                ' checks.
                Return CType(Me.results(0),PartCounterSourceTypes)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPartCounterSourceAddressCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The address string pairs with the source returned by GetPartCounterSource; each
                ' is fetched by its own call.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPartCounterSetsPPCCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing converts to False here, so a missing value reads the same as a false
                ' answer from the service.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCycleTimeVariableCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' VB's Integer conversion turns a Nothing element into 0 and a numeric string such
                ' as "42" into 42. Text that is not a number raises InvalidCastException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetIncrementSnTriggerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As IncrementSnTriggerTypes
            Get
                Me.RaiseExceptionIfNecessary
                ' Like the other source-type results, this converts element 0 only after
                ' RaiseExceptionIfNecessary has passed.
                Return CType(Me.results(0),IncrementSnTriggerTypes)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetIncrementSnTriggerAddressCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing is passed through unchanged, so callers should expect either Nothing or
                ' an empty string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateMobileUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A cancelled call never reaches this conversion, so a False returned here always
                ' comes from the stored result, not from cancellation.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDncLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Short
            Get
                Me.RaiseExceptionIfNecessary
                ' Short conversion checks the range: a boxed Integer 70000 in element 0 raises
                ' OverflowException, while 120 converts to 120 and Nothing gives 0.
                Return CType(Me.results(0),Short)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ValidateLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Same Boolean rules as ValidateMobileUser: Nothing and 0 give False, and any
                ' nonzero number gives True.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns element 0 as a String, with Nothing kept as Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCustomSettingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Each completed call gets its own instance, so results from overlapping calls do
                ' not overwrite one another.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCustomLargeSettingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Conversion is the same as for GetCustomSetting; the class sets no length limit
                ' on the returned string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetNoMovementPausedThresholdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Integer conversion applies, so a Nothing element reads as 0 minutes rather than
                ' raising an error.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPollIntervalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the interval exactly as converted; the class adds no lower bound, so 0
                ' or a negative value reaches the caller.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetIdleReasonReminderThresholdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Same Integer conversion as the other threshold getters; a value such as 15.6
                ' held as Double is rounded to 16, and 14.5 rounds to 14 because VB rounds halves
                ' to even.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMachineListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' A direct String array cast. The caller gets the stored array itself, a Nothing
                ' element gives Nothing, and any other array type raises InvalidCastException.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMachineByIdentifierCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the string found for the identifier passed on the request, as carried in
                ' element 0.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetIdentifierCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Read only after a successful, uncancelled call; element 0 is converted to
                ' Integer, so a numeric string such as "7" yields 7.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
End Namespace
