' Defines the data shapes exchanged with an XML web service through XmlSerializer, and the
' event-argument types that hand back the results of asynchronous calls to it. Each data class is
' a set of private fields behind plain read/write properties with no validation, so whatever the
' serializer or a caller writes is kept as is. The result classes nest: DncResultStruct and
' MonitoringResultStruct each hold a DealerStruct and an array of key records, while
' DncUpdateStructure holds a VersionStructure, which holds an array of ChangeStructure. Each
' CompletedEventArgs class is built from the object array of returned values plus any error or
' cancellation. Its properties read that array by position, but only after rethrowing that error.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FWMaint
    
    ''' <summary>
    ''' The XmlType namespace ties this and every other data class to the namespace of the service's
    ''' schema. XmlSerializer matches incoming elements by that namespace plus the public property
    ''' names, so renaming a property or changing the namespace leaves the matching element unread
    ''' and the property at its default. Serializable lets runtime serializers persist the private
    ''' fields, so renaming a field changes that form too. DebuggerStepThrough makes the debugger
    ''' step over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class DncResultStruct
        
        ''' <summary>
        ''' MaintenanceValid starts False until it is set. Because Boolean is a value type,
        ''' XmlSerializer always writes it, so a reply object that never set it still carries False
        ''' rather than leaving the element out.
        ''' </summary>
        Private maintenanceValidField As Boolean
        
        ''' <summary>
        ''' A Date field cannot be Nothing: an unset value is Date.MinValue (the first day of year
        ''' 1), and XmlSerializer writes it as an xs:dateTime element. A reader that must know
        ''' whether an expiry was supplied has to treat that minimum as unset, because the type has
        ''' no empty state. Setting this field does not change MaintenanceValid, and the class keeps
        ''' no rule between the two.
        ''' </summary>
        Private maintenanceExpiresField As Date
        
        ''' <summary>
        ''' The String fields default to Nothing. XmlSerializer writes no element for a Nothing
        ''' string and leaves the field Nothing when the element is absent on reading. Callers must
        ''' therefore allow for Nothing as well as for an empty string.
        ''' </summary>
        Private customerNameField As String
        
        Private systemNameField As String
        
        Private systemCityField As String
        
        Private systemStateField As String
        
        Private systemCountryField As String
        
        ''' <summary>
        ''' UK1 through UK5 are five independent String slots. No relation between them is enforced,
        ''' and each maps to its own element named after its property.
        ''' </summary>
        Private uK1Field As String
        
        Private uK2Field As String
        
        Private uK3Field As String
        
        Private uK4Field As String
        
        Private uK5Field As String
        
        ''' <summary>
        ''' MaxYearPermitted and MaxQuarterPermitted are plain Integers with no range check, so any
        ''' value from Integer.MinValue to Integer.MaxValue is stored, zero included. An unset value
        ''' reads as 0, which cannot be told apart from an explicit zero.
        ''' </summary>
        Private maxYearPermittedField As Integer
        
        Private maxQuarterPermittedField As Integer
        
        ''' <summary>
        ''' UrgentMessage exists here but not on MonitoringResultStruct, which otherwise repeats
        ''' this class's members. Shared handling of both results therefore cannot rely on this
        ''' member.
        ''' </summary>
        Private urgentMessageField As String
        
        ''' <summary>
        ''' Dealer is a reference to a nested DealerStruct and starts as Nothing. When it is
        ''' Nothing, XmlSerializer writes no Dealer element. When a reply omits the element, reading
        ''' Dealer's members without a check throws NullReferenceException.
        ''' </summary>
        Private dealerField As DealerStruct
        
        ''' <summary>
        ''' keysField holds NewFWDncKey records, not NewFWMonitoringKey records. The two key classes
        ''' share many members but are distinct types with no common base, so an array of one cannot
        ''' be assigned here.
        ''' </summary>
        Private keysField() As NewFWDncKey
        
        '''<remarks/>
        Public Property MaintenanceValid() As Boolean
            Get
                ' Every accessor in this file only reads or writes its backing field. There is no
                ' change notification, locking or side effect, so threads writing the same
                ' instance need their own synchronization.
                Return Me.maintenanceValidField
            End Get
            Set
                ' value is the implicit setter parameter. Because it is stored straight into the
                ' field, the serializer's assignments while reading XML take this same unchecked
                ' path.
                Me.maintenanceValidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaintenanceExpires() As Date
            Get
                Return Me.maintenanceExpiresField
            End Get
            Set
                Me.maintenanceExpiresField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CustomerName() As String
            Get
                Return Me.customerNameField
            End Get
            Set
                Me.customerNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemName() As String
            Get
                Return Me.systemNameField
            End Get
            Set
                Me.systemNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemCity() As String
            Get
                Return Me.systemCityField
            End Get
            Set
                Me.systemCityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemState() As String
            Get
                Return Me.systemStateField
            End Get
            Set
                Me.systemStateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemCountry() As String
            Get
                Return Me.systemCountryField
            End Get
            Set
                Me.systemCountryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK1() As String
            Get
                ' UK1 returns whatever string was last stored, Nothing included; nothing here
                ' trims or normalises it.
                Return Me.uK1Field
            End Get
            Set
                Me.uK1Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK2() As String
            Get
                Return Me.uK2Field
            End Get
            Set
                Me.uK2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK3() As String
            Get
                Return Me.uK3Field
            End Get
            Set
                Me.uK3Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK4() As String
            Get
                Return Me.uK4Field
            End Get
            Set
                Me.uK4Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK5() As String
            Get
                Return Me.uK5Field
            End Get
            Set
                Me.uK5Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaxYearPermitted() As Integer
            Get
                Return Me.maxYearPermittedField
            End Get
            Set
                Me.maxYearPermittedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaxQuarterPermitted() As Integer
            Get
                Return Me.maxQuarterPermittedField
            End Get
            Set
                Me.maxQuarterPermittedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UrgentMessage() As String
            Get
                Return Me.urgentMessageField
            End Get
            Set
                Me.urgentMessageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Dealer() As DealerStruct
            Get
                Return Me.dealerField
            End Get
            Set
                ' Assigning Dealer stores a reference, not a copy, so later changes made through
                ' the assigned DealerStruct show up through this property too. One instance
                ' assigned to two results is shared by both.
                Me.dealerField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Keys() As NewFWDncKey()
            Get
                ' Keys returns the stored array itself, so changing an element through it changes
                ' this object. An unset Keys is Nothing, which XmlSerializer omits, while a
                ' zero-length array is written as an empty Keys element. With IsNullable False on
                ' the items, a Nothing entry is written as no element at all rather than as a nil
                ' element.
                Return Me.keysField
            End Get
            Set
                ' Setting Keys replaces the reference wholesale; the new array is not merged with
                ' the earlier one.
                Me.keysField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class DealerStruct
        
        ''' <summary>
        ''' DealerStruct is a flat record of seven Strings, all Nothing until set. It is reachable
        ''' from both DncResultStruct and MonitoringResultStruct through their Dealer property.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Website and LogoUrl are held as plain text. Nothing here parses them as a Uri, so a
        ''' malformed value is stored and serialized unchanged and only fails wherever it is later
        ''' used as an address.
        ''' </summary>
        Private websiteField As String
        
        ''' <summary>
        ''' Phone, SalesEmail and SupportEmail carry no format rules. An empty string and Nothing
        ''' are both accepted, and only Nothing causes the element to be left out on writing.
        ''' </summary>
        Private phoneField As String
        
        Private salesEmailField As String
        
        Private supportEmailField As String
        
        ''' <summary>
        ''' Description has no length limit in this class.
        ''' </summary>
        Private descriptionField As String
        
        Private logoUrlField As String
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Website() As String
            Get
                Return Me.websiteField
            End Get
            Set
                Me.websiteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                Me.phoneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SalesEmail() As String
            Get
                Return Me.salesEmailField
            End Get
            Set
                Me.salesEmailField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SupportEmail() As String
            Get
                Return Me.supportEmailField
            End Get
            Set
                Me.supportEmailField = value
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
        Public Property LogoUrl() As String
            Get
                Return Me.logoUrlField
            End Get
            Set
                Me.logoUrlField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class MaxVersionStruct
        
        ''' <summary>
        ''' MaxVersionStruct pairs MaxMajorVer with MaxQuarter as two independent Integers. Neither
        ''' is held to any range, and both read 0 when unset.
        ''' </summary>
        Private maxMajorVerField As Integer
        
        ''' <summary>
        ''' These member names differ from DncResultStruct's MaxYearPermitted and
        ''' MaxQuarterPermitted. XmlSerializer matches by element name, so XML for one class read
        ''' into the other would leave these at 0.
        ''' </summary>
        Private maxQuarterField As Integer
        
        '''<remarks/>
        Public Property MaxMajorVer() As Integer
            Get
                Return Me.maxMajorVerField
            End Get
            Set
                Me.maxMajorVerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaxQuarter() As Integer
            Get
                Return Me.maxQuarterField
            End Get
            Set
                Me.maxQuarterField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class FreeAdStructure
        
        ''' <summary>
        ''' FreeAdStructure holds two Strings and arrives as an array through
        ''' GetFreeBannerAdsCompletedEventArgs. Each array entry is a separate instance, and nothing
        ''' links DownloadURL to Target.
        ''' </summary>
        Private downloadURLField As String
        
        ''' <summary>
        ''' Target is kept exactly as received; this class enforces no set of allowed values.
        ''' </summary>
        Private targetField As String
        
        '''<remarks/>
        Public Property DownloadURL() As String
            Get
                Return Me.downloadURLField
            End Get
            Set
                Me.downloadURLField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Target() As String
            Get
                Return Me.targetField
            End Get
            Set
                Me.targetField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ChangeStructure
        
        ''' <summary>
        ''' ChangeStructure records one entry of a version's change list as two enum values.
        ''' XmlSerializer writes an enum by member name and, when reading, throws
        ''' InvalidOperationException for a name the local enum does not define. Adding members on
        ''' only one side can therefore break deserialization of the whole reply.
        ''' </summary>
        Private typeField As ChangeTypes
        
        ''' <summary>
        ''' An unset enum field holds the value zero. If the enum defines no member with that value,
        ''' serializing the instance fails, because XmlSerializer cannot write a name for it.
        ''' </summary>
        Private scopeField As ScopeTypes
        
        '''<remarks/>
        Public Property Type() As ChangeTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Scope() As ScopeTypes
            Get
                Return Me.scopeField
            End Get
            Set
                Me.scopeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class VersionStructure
        
        ''' <summary>
        ''' Version parts are Short, so each must lie between -32768 and 32767. Assigning a larger
        ''' Integer such as 40000 throws OverflowException at the conversion, and a reply carrying
        ''' such a number fails to deserialize.
        ''' </summary>
        Private majorVersionField As Short
        
        Private minorVersionField As Short
        
        ''' <summary>
        ''' This part is named Build, while UpdateResultStructure has a similar Short named
        ''' BuildVersion and DncUpdateStructure one named CurrentBuild. Their elements differ, so
        ''' the values cannot pass between these classes through XML.
        ''' </summary>
        Private buildField As Short
        
        ''' <summary>
        ''' changesField is Nothing until set. A version whose reply lists no changes may surface
        ''' either as Nothing (element absent) or as a zero-length array (empty element), so loops
        ''' over Changes must test for Nothing first.
        ''' </summary>
        Private changesField() As ChangeStructure
        
        '''<remarks/>
        Public Property MajorVersion() As Short
            Get
                ' As an example, the values 3, 12 and 405 are held as MajorVersion 3, MinorVersion
                ' 12 and Build 405: three separate Shorts with no combined form kept here.
                Return Me.majorVersionField
            End Get
            Set
                Me.majorVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MinorVersion() As Short
            Get
                Return Me.minorVersionField
            End Get
            Set
                Me.minorVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Build() As Short
            Get
                Return Me.buildField
            End Get
            Set
                Me.buildField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Changes() As ChangeStructure()
            Get
                ' Changes returns the live array, so edits through it persist. Because IsNullable
                ' is False on the items, Nothing entries are dropped on writing. For example,
                ' three entries with the middle one Nothing are written as two elements and read
                ' back as a two-entry array.
                Return Me.changesField
            End Get
            Set
                Me.changesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class DncUpdateStructure
        
        ''' <summary>
        ''' DncUpdateStructure carries an UpdateAvailable flag, the current version parts, a nested
        ''' version history, two file URL strings and a password string. UpdateAvailable is stored
        ''' independently of the version fields, so nothing here checks that it agrees with them.
        ''' </summary>
        Private updateAvailableField As Boolean
        
        ''' <summary>
        ''' The current version parts are Short, each limited to -32768 through 32767, and each
        ''' reads 0 when unset. An unset reply therefore looks like version parts 0, 0 and 0.
        ''' </summary>
        Private currentMajorVersionField As Short
        
        Private currentMinorVersionField As Short
        
        Private currentBuildField As Short
        
        ''' <summary>
        ''' VersionHistory is a single nested VersionStructure rather than an array, so it carries
        ''' one major, minor and build triple and that triple's own change list. It is Nothing when
        ''' the element is absent.
        ''' </summary>
        Private versionHistoryField As VersionStructure
        
        ''' <summary>
        ''' The server and client URL strings are independent of each other. Either may be Nothing,
        ''' in which case it is not written to XML.
        ''' </summary>
        Private currentFileUrlServerField As String
        
        Private currentFileUrlClientField As String
        
        ''' <summary>
        ''' Password is an ordinary String property and is serialized as a plain element in the same
        ''' way as the other strings.
        ''' </summary>
        Private passwordField As String
        
        '''<remarks/>
        Public Property UpdateAvailable() As Boolean
            Get
                Return Me.updateAvailableField
            End Get
            Set
                Me.updateAvailableField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurrentMajorVersion() As Short
            Get
                Return Me.currentMajorVersionField
            End Get
            Set
                Me.currentMajorVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurrentMinorVersion() As Short
            Get
                Return Me.currentMinorVersionField
            End Get
            Set
                Me.currentMinorVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurrentBuild() As Short
            Get
                Return Me.currentBuildField
            End Get
            Set
                Me.currentBuildField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VersionHistory() As VersionStructure
            Get
                Return Me.versionHistoryField
            End Get
            Set
                Me.versionHistoryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurrentFileUrlServer() As String
            Get
                Return Me.currentFileUrlServerField
            End Get
            Set
                Me.currentFileUrlServerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CurrentFileUrlClient() As String
            Get
                Return Me.currentFileUrlClientField
            End Get
            Set
                Me.currentFileUrlClientField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class NewFWMonitoringKey
        
        ''' <summary>
        ''' NewFWMonitoringKey is one key record carried in MonitoringResultStruct.Keys. It repeats
        ''' the identity, generation, expiry, user-key, key-code, validity and e-mail members of
        ''' NewFWDncKey, and differs only in the Integer fields between Expiration and UserKey1. The
        ''' two types cannot be substituted for each other.
        ''' </summary>
        Private idField As Long
        
        Private systemIDField As Long
        
        ''' <summary>
        ''' ID and SystemID are 64-bit Long, while Serial is a 32-bit Integer. Any Serial widens to
        ''' Long without loss; for example, Integer.MaxValue 2147483647 fits easily. Assigning a
        ''' Long above that back to Serial throws OverflowException.
        ''' </summary>
        Private serialField As Integer
        
        Private genByField As String
        
        ''' <summary>
        ''' GenOn, like Expiration, defaults to Date.MinValue. XmlSerializer writes a Date as
        ''' xs:dateTime, and a value whose Kind is Utc or Local carries a Z or an offset. The same
        ''' instant can therefore appear differently in the XML depending on how the Date was
        ''' created.
        ''' </summary>
        Private genOnField As Date
        
        ''' <summary>
        ''' Expires is only a flag. Expiration is held and serialized whether or not Expires is
        ''' True, so with Expires False the Expiration element still appears, holding whatever was
        ''' set or the minimum date if nothing was.
        ''' </summary>
        Private expiresField As Boolean
        
        Private expirationField As Date
        
        ''' <summary>
        ''' The thirteen Integer fields from here down to the user keys are independent values. Each
        ''' defaults to 0 and accepts any Integer, negative values included, and nothing ties their
        ''' values to one another.
        ''' </summary>
        Private focasField As Integer
        
        Private siemensField As Integer
        
        Private aDAMField As Integer
        
        Private mNetField As Integer
        
        Private okumaField As Integer
        
        Private mTConnectField As Integer
        
        Private mazakField As Integer
        
        Private heidenhainField As Integer
        
        Private netDprntField As Integer
        
        Private custAPIField As Integer
        
        Private fTPField As Integer
        
        Private flexField As Integer
        
        Private eZSocketField As Integer
        
        ''' <summary>
        ''' The five UserKey strings, like UK1 to UK5 on the result classes, are separate slots.
        ''' Each is Nothing until set and is left out of the XML while Nothing.
        ''' </summary>
        Private userKey1Field As String
        
        Private userKey2Field As String
        
        Private userKey3Field As String
        
        Private userKey4Field As String
        
        Private userKey5Field As String
        
        ''' <summary>
        ''' KeyCode is held as an opaque String. This class neither checks its format nor derives it
        ''' from the other members, so editing Serial or the Integer fields does not update it.
        ''' </summary>
        Private keyCodeField As String
        
        ''' <summary>
        ''' InvalidatesPriorToSerial is stored separately from Serial, and no check here keeps one
        ''' above or below the other.
        ''' </summary>
        Private invalidatesPriorToSerialField As Long
        
        ''' <summary>
        ''' Valid uses the KeyValidTypes enum. An unset value is zero, an unknown name in a reply
        ''' makes the read fail, and an undefined numeric value makes the write fail.
        ''' </summary>
        Private validField As KeyValidTypes
        
        ''' <summary>
        ''' EmailedTo is free text, with no address validation in this class.
        ''' </summary>
        Private emailedToField As String
        
        '''<remarks/>
        Public Property ID() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemID() As Long
            Get
                Return Me.systemIDField
            End Get
            Set
                Me.systemIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Serial() As Integer
            Get
                Return Me.serialField
            End Get
            Set
                ' Assigning Serial does not touch InvalidatesPriorToSerial or KeyCode. Any
                ' dependency between them must be kept by the caller.
                Me.serialField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GenBy() As String
            Get
                Return Me.genByField
            End Get
            Set
                Me.genByField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GenOn() As Date
            Get
                Return Me.genOnField
            End Get
            Set
                Me.genOnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Expires() As Boolean
            Get
                Return Me.expiresField
            End Get
            Set
                Me.expiresField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Expiration() As Date
            Get
                Return Me.expirationField
            End Get
            Set
                ' Assigning Expiration leaves Expires unchanged, and vice versa.
                Me.expirationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Focas() As Integer
            Get
                Return Me.focasField
            End Get
            Set
                Me.focasField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Siemens() As Integer
            Get
                Return Me.siemensField
            End Get
            Set
                Me.siemensField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ADAM() As Integer
            Get
                Return Me.aDAMField
            End Get
            Set
                Me.aDAMField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MNet() As Integer
            Get
                Return Me.mNetField
            End Get
            Set
                Me.mNetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Okuma() As Integer
            Get
                Return Me.okumaField
            End Get
            Set
                Me.okumaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MTConnect() As Integer
            Get
                Return Me.mTConnectField
            End Get
            Set
                Me.mTConnectField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Mazak() As Integer
            Get
                Return Me.mazakField
            End Get
            Set
                Me.mazakField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Heidenhain() As Integer
            Get
                Return Me.heidenhainField
            End Get
            Set
                Me.heidenhainField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NetDprnt() As Integer
            Get
                Return Me.netDprntField
            End Get
            Set
                Me.netDprntField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CustAPI() As Integer
            Get
                Return Me.custAPIField
            End Get
            Set
                Me.custAPIField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FTP() As Integer
            Get
                Return Me.fTPField
            End Get
            Set
                Me.fTPField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Flex() As Integer
            Get
                Return Me.flexField
            End Get
            Set
                Me.flexField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EZSocket() As Integer
            Get
                Return Me.eZSocketField
            End Get
            Set
                Me.eZSocketField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey1() As String
            Get
                Return Me.userKey1Field
            End Get
            Set
                Me.userKey1Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey2() As String
            Get
                Return Me.userKey2Field
            End Get
            Set
                Me.userKey2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey3() As String
            Get
                Return Me.userKey3Field
            End Get
            Set
                Me.userKey3Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey4() As String
            Get
                Return Me.userKey4Field
            End Get
            Set
                Me.userKey4Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey5() As String
            Get
                Return Me.userKey5Field
            End Get
            Set
                Me.userKey5Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property KeyCode() As String
            Get
                Return Me.keyCodeField
            End Get
            Set
                Me.keyCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property InvalidatesPriorToSerial() As Long
            Get
                Return Me.invalidatesPriorToSerialField
            End Get
            Set
                Me.invalidatesPriorToSerialField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Valid() As KeyValidTypes
            Get
                Return Me.validField
            End Get
            Set
                Me.validField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EmailedTo() As String
            Get
                Return Me.emailedToField
            End Get
            Set
                Me.emailedToField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class MonitoringResultStruct
        
        ''' <summary>
        ''' MonitoringResultStruct mirrors DncResultStruct member for member, except that it has no
        ''' UrgentMessage and its Keys array holds NewFWMonitoringKey records. The shared members
        ''' carry the same element names in XML, but the two classes remain separate types with no
        ''' common base.
        ''' </summary>
        Private maintenanceValidField As Boolean
        
        Private maintenanceExpiresField As Date
        
        Private customerNameField As String
        
        Private systemNameField As String
        
        Private systemCityField As String
        
        Private systemStateField As String
        
        Private systemCountryField As String
        
        Private uK1Field As String
        
        Private uK2Field As String
        
        Private uK3Field As String
        
        Private uK4Field As String
        
        Private uK5Field As String
        
        ''' <summary>
        ''' As on DncResultStruct, these two limits are unchecked Integers that read 0 when unset.
        ''' </summary>
        Private maxYearPermittedField As Integer
        
        Private maxQuarterPermittedField As Integer
        
        ''' <summary>
        ''' Dealer here is the same DealerStruct type used by DncResultStruct, so code that takes a
        ''' DealerStruct can serve both results.
        ''' </summary>
        Private dealerField As DealerStruct
        
        ''' <summary>
        ''' An unset Keys is Nothing. When the reply lists no keys, Keys may be Nothing or
        ''' zero-length, so code walking the keys should test for both.
        ''' </summary>
        Private keysField() As NewFWMonitoringKey
        
        '''<remarks/>
        Public Property MaintenanceValid() As Boolean
            Get
                Return Me.maintenanceValidField
            End Get
            Set
                Me.maintenanceValidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaintenanceExpires() As Date
            Get
                Return Me.maintenanceExpiresField
            End Get
            Set
                Me.maintenanceExpiresField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CustomerName() As String
            Get
                Return Me.customerNameField
            End Get
            Set
                Me.customerNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemName() As String
            Get
                Return Me.systemNameField
            End Get
            Set
                Me.systemNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemCity() As String
            Get
                Return Me.systemCityField
            End Get
            Set
                Me.systemCityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemState() As String
            Get
                Return Me.systemStateField
            End Get
            Set
                Me.systemStateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemCountry() As String
            Get
                Return Me.systemCountryField
            End Get
            Set
                Me.systemCountryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK1() As String
            Get
                Return Me.uK1Field
            End Get
            Set
                Me.uK1Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK2() As String
            Get
                Return Me.uK2Field
            End Get
            Set
                Me.uK2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK3() As String
            Get
                Return Me.uK3Field
            End Get
            Set
                Me.uK3Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK4() As String
            Get
                Return Me.uK4Field
            End Get
            Set
                Me.uK4Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UK5() As String
            Get
                Return Me.uK5Field
            End Get
            Set
                Me.uK5Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaxYearPermitted() As Integer
            Get
                Return Me.maxYearPermittedField
            End Get
            Set
                Me.maxYearPermittedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MaxQuarterPermitted() As Integer
            Get
                Return Me.maxQuarterPermittedField
            End Get
            Set
                Me.maxQuarterPermittedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Dealer() As DealerStruct
            Get
                Return Me.dealerField
            End Get
            Set
                Me.dealerField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Keys() As NewFWMonitoringKey()
            Get
                ' The getter returns the stored array without copying, so callers share it with
                ' this object.
                Return Me.keysField
            End Get
            Set
                Me.keysField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class UpdateResultStructure
        
        ''' <summary>
        ''' UpdateResultStructure describes one update record: ID, URL, version parts, header and
        ''' notes text, file date and size, three enum classifications, a password and an urgent
        ''' message. It is the Result type of both GetLatestUpdateOnlyCompletedEventArgs and
        ''' GetUpdateInfoCompletedEventArgs, so a change to its members affects both.
        ''' </summary>
        Private idField As Long
        
        ''' <summary>
        ''' URL is stored as a String without parsing, so an invalid address is accepted here.
        ''' </summary>
        Private uRLField As String
        
        Private majorVersionField As Short
        
        Private minorVersionField As Short
        
        ''' <summary>
        ''' BuildVersion is Short like MajorVersion and MinorVersion, so each part lies between
        ''' -32768 and 32767. Its element name differs from Build on VersionStructure.
        ''' </summary>
        Private buildVersionField As Short
        
        Private headerField As String
        
        ''' <summary>
        ''' Header and Notes are free text; nothing bounds their length here.
        ''' </summary>
        Private notesField As String
        
        ''' <summary>
        ''' FileDate defaults to Date.MinValue and, being a value type, is always written.
        ''' </summary>
        Private fileDateField As Date
        
        ''' <summary>
        ''' Product, Status and FileType are enum-typed. As with each enum in this file, an unset
        ''' field holds zero, and a name missing from the local enum makes the read of the whole
        ''' reply fail.
        ''' </summary>
        Private productField As UpdateProductTypes
        
        Private statusField As UpdateStatusTypes
        
        Private fileTypeField As UpdateFileTypes
        
        ''' <summary>
        ''' FileSize is Long, so values above 2147483647 fit. For example, 3000000000 is stored
        ''' without overflow, whereas an Integer field could not hold it.
        ''' </summary>
        Private fileSizeField As Long
        
        Private passwordField As String
        
        ''' <summary>
        ''' UrgentMessage also appears on DncResultStruct. The two are separate fields on separate
        ''' objects.
        ''' </summary>
        Private urgentMessageField As String
        
        '''<remarks/>
        Public Property ID() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MajorVersion() As Short
            Get
                Return Me.majorVersionField
            End Get
            Set
                Me.majorVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MinorVersion() As Short
            Get
                Return Me.minorVersionField
            End Get
            Set
                Me.minorVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BuildVersion() As Short
            Get
                Return Me.buildVersionField
            End Get
            Set
                Me.buildVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Header() As String
            Get
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Notes() As String
            Get
                Return Me.notesField
            End Get
            Set
                Me.notesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileDate() As Date
            Get
                Return Me.fileDateField
            End Get
            Set
                Me.fileDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Product() As UpdateProductTypes
            Get
                Return Me.productField
            End Get
            Set
                Me.productField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Status() As UpdateStatusTypes
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileType() As UpdateFileTypes
            Get
                Return Me.fileTypeField
            End Get
            Set
                Me.fileTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileSize() As Long
            Get
                Return Me.fileSizeField
            End Get
            Set
                Me.fileSizeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UrgentMessage() As String
            Get
                Return Me.urgentMessageField
            End Get
            Set
                Me.urgentMessageField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class NewFWDncKey
        
        ''' <summary>
        ''' NewFWDncKey is one key record carried in DncResultStruct.Keys. It matches
        ''' NewFWMonitoringKey in its identity, expiry, user-key, key-code and validity members, and
        ''' differs in the four Integer fields between Expiration and UserKey1.
        ''' </summary>
        Private idField As Long
        
        Private systemIDField As Long
        
        Private serialField As Integer
        
        Private genByField As String
        
        Private genOnField As Date
        
        ''' <summary>
        ''' Expiration is stored and serialized regardless of Expires; the flag does not clear or
        ''' hide the date.
        ''' </summary>
        Private expiresField As Boolean
        
        Private expirationField As Date
        
        ''' <summary>
        ''' DNC, Clients, Monitoring and WebClients are independent Integers. Each defaults to 0 and
        ''' takes any Integer value, with no bound applied here.
        ''' </summary>
        Private dNCField As Integer
        
        Private clientsField As Integer
        
        Private monitoringField As Integer
        
        Private webClientsField As Integer
        
        Private userKey1Field As String
        
        Private userKey2Field As String
        
        Private userKey3Field As String
        
        Private userKey4Field As String
        
        Private userKey5Field As String
        
        Private keyCodeField As String
        
        ''' <summary>
        ''' Serial widens to this Long without loss, but a Long above 2147483647 would not fit back
        ''' into Serial.
        ''' </summary>
        Private invalidatesPriorToSerialField As Long
        
        ''' <summary>
        ''' Valid holds a KeyValidTypes value, and an unset instance carries zero.
        ''' </summary>
        Private validField As KeyValidTypes
        
        Private emailedToField As String
        
        '''<remarks/>
        Public Property ID() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SystemID() As Long
            Get
                Return Me.systemIDField
            End Get
            Set
                Me.systemIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Serial() As Integer
            Get
                Return Me.serialField
            End Get
            Set
                Me.serialField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GenBy() As String
            Get
                Return Me.genByField
            End Get
            Set
                Me.genByField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GenOn() As Date
            Get
                Return Me.genOnField
            End Get
            Set
                Me.genOnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Expires() As Boolean
            Get
                Return Me.expiresField
            End Get
            Set
                Me.expiresField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Expiration() As Date
            Get
                Return Me.expirationField
            End Get
            Set
                Me.expirationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DNC() As Integer
            Get
                Return Me.dNCField
            End Get
            Set
                Me.dNCField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Clients() As Integer
            Get
                Return Me.clientsField
            End Get
            Set
                Me.clientsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Monitoring() As Integer
            Get
                Return Me.monitoringField
            End Get
            Set
                Me.monitoringField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WebClients() As Integer
            Get
                Return Me.webClientsField
            End Get
            Set
                Me.webClientsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey1() As String
            Get
                Return Me.userKey1Field
            End Get
            Set
                Me.userKey1Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey2() As String
            Get
                Return Me.userKey2Field
            End Get
            Set
                Me.userKey2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey3() As String
            Get
                Return Me.userKey3Field
            End Get
            Set
                Me.userKey3Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey4() As String
            Get
                Return Me.userKey4Field
            End Get
            Set
                Me.userKey4Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserKey5() As String
            Get
                Return Me.userKey5Field
            End Get
            Set
                Me.userKey5Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property KeyCode() As String
            Get
                Return Me.keyCodeField
            End Get
            Set
                Me.keyCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property InvalidatesPriorToSerial() As Long
            Get
                Return Me.invalidatesPriorToSerialField
            End Get
            Set
                Me.invalidatesPriorToSerialField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Valid() As KeyValidTypes
            Get
                Return Me.validField
            End Get
            Set
                Me.validField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EmailedTo() As String
            Get
                Return Me.emailedToField
            End Get
            Set
                Me.emailedToField = value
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
        ''' results is the object array of returned values handed in at construction, kept by
        ''' reference without copying. Index 0 holds the method's return value;
        ''' GetUpdateInfoCompletedEventArgs also reads index 1.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly can create these arguments. It
        ''' passes the error, cancellation flag and caller's state token to AsyncCompletedEventArgs,
        ''' which exposes them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' A Visual Basic constructor must call MyBase.New first. This call records the outcome
            ' that RaiseExceptionIfNecessary later checks.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' RaiseExceptionIfNecessary runs before the array is touched. If Error is set it
                ' throws a TargetInvocationException wrapping that error, and if Cancelled is True
                ' it throws InvalidOperationException, so Result never returns a value from a
                ' failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' CType unboxes element 0 to Boolean: a boxed True reads as True, and a Nothing
                ' element reads as False because Visual Basic converts Nothing to the type's
                ' default. A String that is not a Boolean word throws InvalidCastException, and an
                ' empty results array throws IndexOutOfRangeException.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDncStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' As in every CompletedEventArgs class here, the array is stored as passed and read later
        ''' by position.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DncResultStruct
            Get
                Me.RaiseExceptionIfNecessary
                ' CType on a class type is a cast, so element 0 comes back as the same
                ' DncResultStruct object, not a copy. A Nothing element comes back as Nothing
                ' rather than throwing, and an element of another class throws
                ' InvalidCastException.
                Return CType(Me.results(0),DncResultStruct)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDncStatus2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result here has the same DncResultStruct type as in GetDncStatusCompletedEventArgs, so a
        ''' handler can read both the same way, though the two classes share no base beyond
        ''' AsyncCompletedEventArgs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DncResultStruct
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DncResultStruct)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDncAdminResetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array reference is kept, so a caller that later alters the array it passed
            ' changes what Result returns.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 0 converts to False, the same value as an explicit False, so a
                ' handler cannot tell the two apart through Result.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLatestUpdateOnlyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateResultStructure
            Get
                Me.RaiseExceptionIfNecessary
                ' Result is Nothing when slot 0 is Nothing, so handlers should test it before
                ' reading URL or the version parts.
                Return CType(Me.results(0),UpdateResultStructure)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUpdateInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateResultStructure
            Get
                Me.RaiseExceptionIfNecessary
                ' Result and outTotalVersionHistory read slots 0 and 1 of the same array. Each
                ' calls RaiseExceptionIfNecessary on its own, so reading either from a failed or
                ' cancelled call throws.
                Return CType(Me.results(0),UpdateResultStructure)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property outTotalVersionHistory() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The array must hold at least two entries, or this read throws
                ' IndexOutOfRangeException. CType converts a non-String element through Visual
                ' Basic rules and leaves Nothing as Nothing.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMonitoringStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As MonitoringResultStruct
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 must hold a MonitoringResultStruct or Nothing. A DncResultStruct there
                ' throws InvalidCastException, since the two result classes are unrelated despite
                ' their matching members.
                Return CType(Me.results(0),MonitoringResultStruct)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDncUpdatedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DncUpdateStructure
            Get
                Me.RaiseExceptionIfNecessary
                ' Casting slot 0 to DncUpdateStructure throws InvalidCastException if it holds any
                ' other type, and returns the stored object itself rather than a copy.
                Return CType(Me.results(0),DncUpdateStructure)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVersionHistoryCompletedEventArgs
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
                ' CType to String converts non-String values through Visual Basic rules, so a
                ' boxed number such as 42 would come back as the text "42" rather than failing;
                ' Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetHTMLVersionHistoryCompletedEventArgs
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
                ' Slot 0 is read as a String in the same way as in
                ' GetVersionHistoryCompletedEventArgs. No escaping or checking of the text happens
                ' here.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFreeBannerAdsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As FreeAdStructure()
            Get
                Me.RaiseExceptionIfNecessary
                ' CType to FreeAdStructure() needs slot 0 to be an array whose actual element type
                ' is FreeAdStructure or derived from it. An Object() holding FreeAdStructure items
                ' throws InvalidCastException. The stored array is returned, so changes made to it
                ' persist in these arguments.
                Return CType(Me.results(0),FreeAdStructure())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Long
            Get
                Me.RaiseExceptionIfNecessary
                ' Result converts slot 0 to Long: a boxed Integer such as 7 widens to 7, Nothing
                ' yields 0, and a Double of 1E20 throws OverflowException. A 0 from Nothing
                ' matches an explicit zero.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DownloadKeyCompletedEventArgs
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
                ' Slot 0 is converted to String, so a Nothing element is returned as Nothing and a
                ' handler must check for it before use.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
