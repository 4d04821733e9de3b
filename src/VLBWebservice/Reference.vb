' Defines the message types exchanged with a SOAP service in the namespace declared on each type,
' plus the argument classes that hand results of its asynchronous calls to event handlers. The
' data classes are plain property bags: XmlSerializer fills their public properties from reply
' elements and writes them back out, and no class validates or cross-checks its values. Each
' completion-argument class receives the raw results array of a finished call along with its
' error, cancellation flag and user state. Its Result getter first rethrows any failure, then
' casts the first array element to that operation's return type. DatabaseType is a flag set, so
' one value can name several databases.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Xml.Serialization

Namespace VLBWebservice

    ''' <summary>
    ''' Holds what the login and logout calls return. Each property simply reads or writes its
    ''' backing field, so nothing keeps SessionCode, LoginStatus and SessionsLeft consistent with
    ''' one another; they hold exactly what the reply carried or a caller set.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoginInfo

        ''' <summary>
        ''' Stays Nothing when the reply has no matching element, because XmlSerializer only assigns
        ''' properties whose elements it finds.
        ''' </summary>
        Private registrationCodeField As String

        Private sessionCodeField As String

        ''' <summary>
        ''' Integer fields default to 0, so an absent AccountId element and an account id of 0 look
        ''' the same to callers.
        ''' </summary>
        Private accountIdField As Integer

        Private accountMvbKennNrField As Integer

        Private userLoginField As String

        ''' <summary>
        ''' Typed by the LoginStatus enum. The property of the same name below still resolves As
        ''' LoginStatus to the type, not to itself, so the field and property share one name without
        ''' conflict.
        ''' </summary>
        Private loginStatusField As LoginStatus

        ''' <summary>
        ''' No range is enforced: a zero or negative count is stored as received, and a missing
        ''' element also leaves 0.
        ''' </summary>
        Private sessionsLeftField As Integer

        Public Property RegistrationCode() As String
            Get
                Return Me.registrationCodeField
            End Get
            Set
                Me.registrationCodeField = value
            End Set
        End Property

        Public Property SessionCode() As String
            Get
                Return Me.sessionCodeField
            End Get
            Set
                Me.sessionCodeField = value
            End Set
        End Property

        Public Property AccountId() As Integer
            Get
                Return Me.accountIdField
            End Get
            Set
                Me.accountIdField = value
            End Set
        End Property

        Public Property AccountMvbKennNr() As Integer
            Get
                Return Me.accountMvbKennNrField
            End Get
            Set
                Me.accountMvbKennNrField = value
            End Set
        End Property

        Public Property UserLogin() As String
            Get
                Return Me.userLoginField
            End Get
            Set
                Me.userLoginField = value
            End Set
        End Property

        Public Property LoginStatus() As LoginStatus
            Get
                Return Me.loginStatusField
            End Get
            Set
                Me.loginStatusField = value
            End Set
        End Property

        Public Property SessionsLeft() As Integer
            Get
                Return Me.sessionsLeftField
            End Get
            Set
                Me.sessionsLeftField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes one entry returned by the GetMMoUrls call as four independent strings. All start
    ''' as Nothing, and nothing here parses Url or checks FileExtension against Type.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/")>  _
    Public Class MmoInfo

        Private urlField As String

        Private fileExtensionField As String

        Private typeField As String

        Private contentField As String

        Public Property Url() As String
            Get
                Return Me.urlField
            End Get
            Set
                Me.urlField = value
            End Set
        End Property

        Public Property FileExtension() As String
            Get
                Return Me.fileExtensionField
            End Get
            Set
                Me.fileExtensionField = value
            End Set
        End Property

        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property

        ''' <summary>
        ''' Content is kept as one string of whatever length the reply carries; no encoding or
        ''' decoding happens in this class.
        ''' </summary>
        Public Property Content() As String
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a SortDirection with a SortOrder. Both are value types, so XmlSerializer always writes
    ''' them, using the enum's default value when a caller never set one.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class SortInfo

        Private directionField As SortDirection

        Private orderField As SortOrder

        Public Property Direction() As SortDirection
            Get
                Return Me.directionField
            End Get
            Set
                Me.directionField = value
            End Set
        End Property

        Public Property Order() As SortOrder
            Get
                Return Me.orderField
            End Get
            Set
                Me.orderField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Combines an output Format with the list of Field values to include. When Fields is Nothing,
    ''' XmlSerializer leaves the element out of the message instead of writing an empty list.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class Layout

        Private formatField As Format

        ''' <summary>
        ''' The brackets only escape the identifier; they still refer to the type named Field.
        ''' </summary>
        Private fieldsField() As [Field]

        Public Property Format() As Format
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the stored array itself, not a copy, so changing its elements through
        ''' Fields changes this Layout too.
        ''' </summary>
        Public Property Fields() As [Field]()
            Get
                Return Me.fieldsField
            End Get
            Set
                Me.fieldsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reports the hit count of one database. A ResultCount of 0 is also what an absent count
    ''' element leaves, so the two cases cannot be told apart.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataBaseResult

        ''' <summary>
        ''' DatabaseType carries the Flags attribute, so this one value can name several databases;
        ''' for example VLB_TI Or PET_TI gives 1 + 4 = 5.
        ''' </summary>
        Private dataBaseField As DatabaseType

        Private resultCountField As Integer

        Public Property DataBase() As DatabaseType
            Get
                Return Me.dataBaseField
            End Get
            Set
                Me.dataBaseField = value
            End Set
        End Property

        Public Property ResultCount() As Integer
            Get
                Return Me.resultCountField
            End Get
            Set
                Me.resultCountField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result type of the search-style calls: Id plus one DataBaseResult for each database entry in
    ''' the reply. Id is an Integer, so a missing id reads as 0.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/")>  _
    Public Class SearchInfo

        Private idField As Integer

        Private resultCountsField() As DataBaseResult

        Public Property Id() As Integer
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        ''' <summary>
        ''' IsNullable false makes XmlSerializer skip Nothing entries in the array instead of
        ''' writing nil elements. A round trip of an array holding Nothing can therefore return
        ''' fewer entries than were set.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property ResultCounts() As DataBaseResult()
            Get
                Return Me.resultCountsField
            End Get
            Set
                Me.resultCountsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries the outcome of an asynchronous login. The base AsyncCompletedEventArgs keeps the
    ''' error, cancel flag and user state; this class adds only the results array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LogInCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw results array of the finished call; only element 0, the returned value, is ever
        ''' read.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly creates these arguments. The base constructor
        ''' stores exception, cancelled and userState for the checks done in Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As LoginInfo
            Get
                ' Runs before results is touched. It throws a TargetInvocationException wrapping
                ' Error when the call failed, or InvalidOperationException when it was cancelled,
                ' so reading Result in a handler for a failed call throws rather than returning
                ' Nothing.
                Me.RaiseExceptionIfNecessary
                ' CType on a reference type is a plain cast: a Nothing element comes back as
                ' Nothing, and an element of another type raises InvalidCastException.
                Return CType(Me.results(0),LoginInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same pattern for logout, which also answers with a LoginInfo, so a handler reads the
    ''' post-logout session fields through Result.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Class LogOutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As LoginInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LoginInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Version answers with a plain String. Result keeps the same throw-then-cast order as the
    ''' other completion classes.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Class VersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Arguments for QuickSearchFilter. Its Result is a SearchInfo holding the search Id and the
    ''' per-database counts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class QuickSearchFilterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SearchInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' QuickSearchFilter2 has the same SearchInfo result type, so code that reads Result can serve
    ''' handlers of both calls.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class QuickSearchFilter2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SearchInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' QuickSearch also completes with a SearchInfo; Error must be checked or Result caught, as
    ''' Result rethrows any failure.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Class QuickSearchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SearchInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handlers of the BooleanSearchCompletedEventHandler delegate declared below receive this
    ''' type, with a SearchInfo as Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BooleanSearchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SearchInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetHierarchy completes with a SearchInfo, like the search calls, so its Id and counts are
    ''' read the same way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetHierarchyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SearchInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetSeries completes with a SearchInfo as well.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetSeriesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SearchInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Unlike the plain search calls, SearchAndGetResult returns a String. Result passes it through
    ''' unparsed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class SearchAndGetResultCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetResultList returns a String, handed back unparsed after the failure check.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Class GetResultListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetResultDetail returns a String in the same way.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetResultDetailCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetDataRecord returns a String; parsing it is left to the handler.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Class GetDataRecordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetIndex returns a String; as everywhere, a failed or cancelled call throws from Result
    ''' instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetIndexCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetCoverUrl returns its answer as a String; the class does not check that the text is a
    ''' valid URL.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetCoverUrlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' GetPublisherData returns a String, read through the same Result pattern.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Class GetPublisherDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The only completion class whose Result is an array: one MmoInfo per entry of the reply.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMMoUrlsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As MmoInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' The array is returned as deserialized, not copied; it may be empty, and its
                ' elements may be changed by the handler.
                Return CType(Me.results(0),MmoInfo())
            End Get
        End Property
    End Class
End Namespace

Namespace VLBWebservice

    ''' <summary>
    ''' Signature every handler of the BooleanSearch completion event must have; the SearchInfo
    ''' arrives in e.Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub BooleanSearchCompletedEventHandler(ByVal sender As Object, ByVal e As BooleanSearchCompletedEventArgs)

    ''' <summary>
    ''' Small has value 0, so any CoverSize field that was never assigned reads as Small.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234")>  _
    Public Enum CoverSize

        Small = 0

        Medium = 1

        Large = 2
    End Enum

    ''' <summary>
    ''' Each member is a distinct power of two, so members combine with Or and are tested with And,
    ''' for example (value And OSB_TI) &lt;&gt; 0. XmlSerializer writes a combination as the member
    ''' names separated by spaces.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vlbapi.bvdep.com/"),  _
     System.FlagsAttribute()>  _
    Public Enum DatabaseType

        VLB_TI = 1

        OSB_TI = 2

        PET_TI = 4

        ''' <summary>
        ''' The highest flag is 8, so all four databases together give 1 + 2 + 4 + 8 = 15.
        ''' </summary>
        VLB_ARCH_TI = 8
    End Enum
End Namespace
