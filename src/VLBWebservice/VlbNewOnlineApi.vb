' Client proxy that calls a SOAP web service over HTTP, with transport, XML serialization and
' fault handling inherited from SoapHttpClientProtocol. Each remote operation has three shapes
' that share one path. The blocking function packs its arguments into an Object array in declared
' order and passes it to Invoke. The Async overloads pass the same array to InvokeAsync together
' with a per-operation callback cached in a private field, and that callback turns the completion
' data into a typed event. The constructor reads the endpoint from application settings, and the
' Url and UseDefaultCredentials properties share a flag that decides whether default credentials
' survive a change of endpoint.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VLBWebservice
    
    ''' <summary>
    ''' The binding name and namespace tie every operation below to one binding of the service
    ''' description. DebuggerStepThrough makes the debugger step over these members, and
    ''' DesignerCategory("code") makes designers open the class as code rather than on a design
    ''' surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VlbNewOnlineApiSoap", [Namespace]:="http://vlbapi.bvdep.com/")>  _
    Public Class VlbNewOnlineApi
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks, one per operation, are created on the first async call of that
        ''' operation and reused afterwards. A Nothing value only means that operation has not yet
        ''' been started asynchronously.
        ''' </summary>
        Private LogInOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogOutOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QuickSearchFilterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QuickSearchFilter2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private QuickSearchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BooleanSearchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHierarchyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSeriesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Each operation must keep its own callback field; sharing one field between operations
        ''' would send completions to the wrong event.
        ''' </summary>
        Private SearchAndGetResultOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetResultListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetResultDetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDataRecordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetIndexOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCoverUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPublisherDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMMoUrlsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True when the current UseDefaultCredentials value must be kept across Url changes. The
        ''' constructor sets it for a non-local endpoint, and every assignment through the
        ''' UseDefaultCredentials property sets it. It is False only after the constructor switched
        ''' default credentials on for a local endpoint, which lets the Url setter undo that
        ''' automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor runs first, so inherited properties hold their defaults before
            ' the endpoint is assigned.
            MyBase.New
            ' The endpoint comes from the application's generated settings class, so it can be
            ' changed in configuration rather than in code. Assigning through Me.Url runs the
            ' shadowing setter below.
            Me.Url = Global.LiBraSBiblio.My.MySettings.Default.LiBraSBiblio_VLBWebservice_VlbNewOnlineApi
            ' Example: a localhost URL on port 8080 takes the first branch and switches default
            ' credentials on automatically. A remote host, or localhost on port 80, takes the Else
            ' branch and leaves the base default in place.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowing property, which sets the flag to True. The next
                ' line must follow it to put the flag back to False, so the choice is marked as
                ' automatic.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' The flag is marked explicit even though nothing was assigned, so the Url
                ' setter's reset never applies to an instance that started on a non-local
                ' endpoint.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving to another endpoint can undo the automatic
        ''' credential choice made by the constructor; the getter only reads the base value.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are reset only when all three conditions hold: the old
                ' endpoint is local, credentials were switched on automatically rather than by a
                ' caller, and the new endpoint is not local. Example: an instance built on
                ' localhost port 8080 and then given a remote host drops default credentials. If a
                ' caller has assigned UseDefaultCredentials in the meantime, that value is kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase rather than Me, so the flag stays False. Going through
                    ' the shadowing property would mark the choice as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored after the check because the check reads the old endpoint
                ' from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that a caller made the choice, which turns off
        ''' the automatic reset in the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' The flag is set on every assignment, even one that repeats the current value.
                ' After construction nothing sets it back to False, so any explicit assignment
                ' pins the credential setting for the rest of the instance's life.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event LogInCompleted As LogInCompletedEventHandler
        
        '''<remarks/>
        Public Event LogOutCompleted As LogOutCompletedEventHandler
        
        '''<remarks/>
        Public Event VersionCompleted As VersionCompletedEventHandler
        
        '''<remarks/>
        Public Event QuickSearchFilterCompleted As QuickSearchFilterCompletedEventHandler
        
        '''<remarks/>
        Public Event QuickSearchFilter2Completed As QuickSearchFilter2CompletedEventHandler
        
        '''<remarks/>
        Public Event QuickSearchCompleted As QuickSearchCompletedEventHandler
        
        '''<remarks/>
        Public Event BooleanSearchCompleted As BooleanSearchCompletedEventHandler
        
        '''<remarks/>
        Public Event GetHierarchyCompleted As GetHierarchyCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSeriesCompleted As GetSeriesCompletedEventHandler
        
        '''<remarks/>
        Public Event SearchAndGetResultCompleted As SearchAndGetResultCompletedEventHandler
        
        '''<remarks/>
        Public Event GetResultListCompleted As GetResultListCompletedEventHandler
        
        '''<remarks/>
        Public Event GetResultDetailCompleted As GetResultDetailCompletedEventHandler
        
        '''<remarks/>
        Public Event GetDataRecordCompleted As GetDataRecordCompletedEventHandler
        
        '''<remarks/>
        Public Event GetIndexCompleted As GetIndexCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCoverUrlCompleted As GetCoverUrlCompletedEventHandler
        
        '''<remarks/>
        Public Event GetPublisherDataCompleted As GetPublisherDataCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMMoUrlsCompleted As GetMMoUrlsCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/LogIn", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogIn(<System.Xml.Serialization.XmlElementAttribute("Login")> ByVal Login1 As String, ByVal Password As String) As LoginInfo
            ' Invoke serializes the array as the wrapped request body and blocks until the reply
            ' arrives. The first argument must equal this method's name, because the base class
            ' uses that name to find the SOAP action, the namespaces and the rename of Login1 to
            ' the element "Login" from this method's attributes. The array order must match the
            ' parameter order, and a SOAP fault from the server is thrown as a SoapException
            ' rather than returned.
            Dim results() As Object = Me.Invoke("LogIn", New Object() {Login1, Password})
            ' For a wrapped response the return value is the first element of the results array. A
            ' value of another type fails the CType with an InvalidCastException, while Nothing
            ' passes through unchanged.
            Return CType(results(0),LoginInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LogInAsync(ByVal Login1 As String, ByVal Password As String)
            ' This overload passes Nothing as userState, so handlers cannot tell overlapping LogIn
            ' calls apart by UserState.
            Me.LogInAsync(Login1, Password, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LogInAsync(ByVal Login1 As String, ByVal Password As String, ByVal userState As Object)
            ' The callback is created on first use and cached; the check is not synchronized. Two
            ' threads making the first call together may each create a delegate, but both target
            ' the same handler.
            If (Me.LogInOperationCompleted Is Nothing) Then
                Me.LogInOperationCompleted = AddressOf Me.OnLogInOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply, a fault or a cancellation arrives, the
            ' base class calls the cached callback through the synchronization context captured in
            ' this call, so in a UI application the handler runs on the thread that started the
            ' call. userState is carried to the handler unchanged.
            Me.InvokeAsync("LogIn", New Object() {Login1, Password}, Me.LogInOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Adapts the untyped completion callback to the LogInCompleted event. The argument is the
        ''' InvokeCompletedEventArgs that the base class built for this operation.
        ''' </summary>
        Private Sub OnLogInOperationCompleted(ByVal arg As Object)
            ' LogInCompletedEvent is the hidden backing delegate that Visual Basic creates for the
            ' LogInCompleted event. When no handler is attached, the result and any error are
            ' dropped without notice.
            If (Not (Me.LogInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed event args. An
                ' error or a cancellation is handed on in those values and is not thrown here.
                RaiseEvent LogInCompleted(Me, New LogInCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/LogOut", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogOut(ByVal LoginInfo As LoginInfo) As LoginInfo
            ' The class keeps no session state of its own. The caller must hold the LoginInfo and
            ' pass it to every operation, including this one, and the reply is deserialized as a
            ' LoginInfo again.
            Dim results() As Object = Me.Invoke("LogOut", New Object() {LoginInfo})
            Return CType(results(0),LoginInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LogOutAsync(ByVal LoginInfo As LoginInfo)
            ' This overload also passes Nothing as userState.
            Me.LogOutAsync(LoginInfo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LogOutAsync(ByVal LoginInfo As LoginInfo, ByVal userState As Object)
            If (Me.LogOutOperationCompleted Is Nothing) Then
                Me.LogOutOperationCompleted = AddressOf Me.OnLogOutOperationCompleted
            End If
            ' Overlapping LogOut calls all raise LogOutCompleted, so only a distinct userState
            ' lets a handler match each completion to its call.
            Me.InvokeAsync("LogOut", New Object() {LoginInfo}, Me.LogOutOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogOutOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogOutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This event is raised on the context captured by LogOutAsync. Handlers should
                ' check Error and Cancelled before relying on any result.
                RaiseEvent LogOutCompleted(Me, New LogOutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/Version", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Version(ByVal LoginInfo As LoginInfo) As String
            ' Takes only the LoginInfo and returns the reply as a plain String, with no parsing
            ' here.
            Dim results() As Object = Me.Invoke("Version", New Object() {LoginInfo})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub VersionAsync(ByVal LoginInfo As LoginInfo)
            Me.VersionAsync(LoginInfo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VersionAsync(ByVal LoginInfo As LoginInfo, ByVal userState As Object)
            If (Me.VersionOperationCompleted Is Nothing) Then
                Me.VersionOperationCompleted = AddressOf Me.OnVersionOperationCompleted
            End If
            ' Even a single argument goes in a one-element array, because Invoke and InvokeAsync
            ' always take an argument array.
            Me.InvokeAsync("Version", New Object() {LoginInfo}, Me.VersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.VersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VersionCompleted(Me, New VersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/QuickSearchFilter", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QuickSearchFilter(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String) As SearchInfo
            ' DataBaseMask is an enum that is boxed into the array and written by the
            ' XmlSerializer as an XML enumeration value. DtFrom, DtTo and MediaType are plain
            ' strings sent without formatting or checks, so callers must supply them in the form
            ' the service expects.
            Dim results() As Object = Me.Invoke("QuickSearchFilter", New Object() {LoginInfo, Query, DataBaseMask, DtFrom, DtTo, MediaType})
            Return CType(results(0),SearchInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QuickSearchFilterAsync(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String)
            ' Seven-argument form of the call, with Nothing as userState.
            Me.QuickSearchFilterAsync(LoginInfo, Query, DataBaseMask, DtFrom, DtTo, MediaType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QuickSearchFilterAsync(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String, ByVal userState As Object)
            If (Me.QuickSearchFilterOperationCompleted Is Nothing) Then
                Me.QuickSearchFilterOperationCompleted = AddressOf Me.OnQuickSearchFilterOperationCompleted
            End If
            ' The array must match the one in QuickSearchFilter element for element, since both
            ' are serialized against the same method description.
            Me.InvokeAsync("QuickSearchFilter", New Object() {LoginInfo, Query, DataBaseMask, DtFrom, DtTo, MediaType}, Me.QuickSearchFilterOperationCompleted, userState)
        End Sub
        
        Private Sub OnQuickSearchFilterOperationCompleted(ByVal arg As Object)
            If (Not (Me.QuickSearchFilterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QuickSearchFilterCompleted(Me, New QuickSearchFilterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/QuickSearchFilter2", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QuickSearchFilter2(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String, ByVal eProductType As eProductType) As SearchInfo
            ' Differs from QuickSearchFilter only by the trailing eProductType argument. It is
            ' placed last in the array so that its position matches the signature.
            Dim results() As Object = Me.Invoke("QuickSearchFilter2", New Object() {LoginInfo, Query, DataBaseMask, DtFrom, DtTo, MediaType, eProductType})
            Return CType(results(0),SearchInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QuickSearchFilter2Async(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String, ByVal eProductType As eProductType)
            ' Passes the eProductType value through and adds Nothing as userState.
            Me.QuickSearchFilter2Async(LoginInfo, Query, DataBaseMask, DtFrom, DtTo, MediaType, eProductType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QuickSearchFilter2Async(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String, ByVal eProductType As eProductType, ByVal userState As Object)
            If (Me.QuickSearchFilter2OperationCompleted Is Nothing) Then
                Me.QuickSearchFilter2OperationCompleted = AddressOf Me.OnQuickSearchFilter2OperationCompleted
            End If
            ' eProductType is the seventh array element here, as in the blocking form.
            Me.InvokeAsync("QuickSearchFilter2", New Object() {LoginInfo, Query, DataBaseMask, DtFrom, DtTo, MediaType, eProductType}, Me.QuickSearchFilter2OperationCompleted, userState)
        End Sub
        
        Private Sub OnQuickSearchFilter2OperationCompleted(ByVal arg As Object)
            If (Not (Me.QuickSearchFilter2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QuickSearchFilter2Completed(Me, New QuickSearchFilter2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/QuickSearch", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QuickSearch(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType) As SearchInfo
            ' QuickSearch and BooleanSearch take the same three arguments and both return a
            ' SearchInfo. Only the operation name, and with it the SOAP action, differs.
            Dim results() As Object = Me.Invoke("QuickSearch", New Object() {LoginInfo, Query, DataBaseMask})
            Return CType(results(0),SearchInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QuickSearchAsync(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType)
            Me.QuickSearchAsync(LoginInfo, Query, DataBaseMask, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QuickSearchAsync(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal userState As Object)
            If (Me.QuickSearchOperationCompleted Is Nothing) Then
                Me.QuickSearchOperationCompleted = AddressOf Me.OnQuickSearchOperationCompleted
            End If
            ' The three-element array follows the parameter order Login, Query, mask, as in the
            ' blocking call.
            Me.InvokeAsync("QuickSearch", New Object() {LoginInfo, Query, DataBaseMask}, Me.QuickSearchOperationCompleted, userState)
        End Sub
        
        Private Sub OnQuickSearchOperationCompleted(ByVal arg As Object)
            If (Not (Me.QuickSearchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QuickSearchCompleted(Me, New QuickSearchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/BooleanSearch", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BooleanSearch(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType) As SearchInfo
            ' Same shape as QuickSearch. The Query string is sent as given; the proxy does not
            ' inspect or rewrite it.
            Dim results() As Object = Me.Invoke("BooleanSearch", New Object() {LoginInfo, Query, DataBaseMask})
            Return CType(results(0),SearchInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BooleanSearchAsync(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType)
            Me.BooleanSearchAsync(LoginInfo, Query, DataBaseMask, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BooleanSearchAsync(ByVal LoginInfo As LoginInfo, ByVal Query As String, ByVal DataBaseMask As DatabaseType, ByVal userState As Object)
            If (Me.BooleanSearchOperationCompleted Is Nothing) Then
                Me.BooleanSearchOperationCompleted = AddressOf Me.OnBooleanSearchOperationCompleted
            End If
            ' Has its own callback and event, so a BooleanSearch completion never raises
            ' QuickSearchCompleted.
            Me.InvokeAsync("BooleanSearch", New Object() {LoginInfo, Query, DataBaseMask}, Me.BooleanSearchOperationCompleted, userState)
        End Sub
        
        Private Sub OnBooleanSearchOperationCompleted(ByVal arg As Object)
            If (Not (Me.BooleanSearchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BooleanSearchCompleted(Me, New BooleanSearchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetHierarchy", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHierarchy(ByVal LoginInfo As LoginInfo, ByVal HierarchyId As String) As SearchInfo
            ' HierarchyId is sent as a string and the reply is deserialized as a SearchInfo, the
            ' same result type the search operations return.
            Dim results() As Object = Me.Invoke("GetHierarchy", New Object() {LoginInfo, HierarchyId})
            Return CType(results(0),SearchInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHierarchyAsync(ByVal LoginInfo As LoginInfo, ByVal HierarchyId As String)
            Me.GetHierarchyAsync(LoginInfo, HierarchyId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHierarchyAsync(ByVal LoginInfo As LoginInfo, ByVal HierarchyId As String, ByVal userState As Object)
            If (Me.GetHierarchyOperationCompleted Is Nothing) Then
                Me.GetHierarchyOperationCompleted = AddressOf Me.OnGetHierarchyOperationCompleted
            End If
            ' GetHierarchy and GetSeries each take one identifier string besides the LoginInfo.
            ' Their callbacks are separate, so each completion raises only its own event.
            Me.InvokeAsync("GetHierarchy", New Object() {LoginInfo, HierarchyId}, Me.GetHierarchyOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHierarchyOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHierarchyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetHierarchyCompleted(Me, New GetHierarchyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetSeries", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSeries(ByVal LoginInfo As LoginInfo, ByVal SerieId As String) As SearchInfo
            ' The parameter name SerieId becomes the request element name, because no XmlElement
            ' rename is applied.
            Dim results() As Object = Me.Invoke("GetSeries", New Object() {LoginInfo, SerieId})
            Return CType(results(0),SearchInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSeriesAsync(ByVal LoginInfo As LoginInfo, ByVal SerieId As String)
            Me.GetSeriesAsync(LoginInfo, SerieId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSeriesAsync(ByVal LoginInfo As LoginInfo, ByVal SerieId As String, ByVal userState As Object)
            If (Me.GetSeriesOperationCompleted Is Nothing) Then
                Me.GetSeriesOperationCompleted = AddressOf Me.OnGetSeriesOperationCompleted
            End If
            Me.InvokeAsync("GetSeries", New Object() {LoginInfo, SerieId}, Me.GetSeriesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSeriesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSeriesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSeriesCompleted(Me, New GetSeriesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/SearchAndGetResult", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchAndGetResult(ByVal oLoginInfo As LoginInfo, ByVal strQuery As String, ByVal DatabaseMask As DatabaseType, ByVal SelectedDatabase As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String, ByVal StartIndex As Integer, ByVal Length As Integer, ByVal oLayout As Layout, ByVal oSortInfo As SortInfo, ByVal eProductType As eProductType) As String
            ' Twelve arguments are packed in exactly the signature order. Swapping two of the same
            ' type, such as DatabaseMask and SelectedDatabase, or StartIndex and Length, would
            ' still compile and serialize but would send each value under the other's element
            ' name. StartIndex and Length are sent as given, with no range check, and the reply
            ' comes back as a String rather than a SearchInfo.
            Dim results() As Object = Me.Invoke("SearchAndGetResult", New Object() {oLoginInfo, strQuery, DatabaseMask, SelectedDatabase, DtFrom, DtTo, MediaType, StartIndex, Length, oLayout, oSortInfo, eProductType})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SearchAndGetResultAsync(ByVal oLoginInfo As LoginInfo, ByVal strQuery As String, ByVal DatabaseMask As DatabaseType, ByVal SelectedDatabase As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String, ByVal StartIndex As Integer, ByVal Length As Integer, ByVal oLayout As Layout, ByVal oSortInfo As SortInfo, ByVal eProductType As eProductType)
            ' Forwards all twelve arguments and adds Nothing as userState.
            Me.SearchAndGetResultAsync(oLoginInfo, strQuery, DatabaseMask, SelectedDatabase, DtFrom, DtTo, MediaType, StartIndex, Length, oLayout, oSortInfo, eProductType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SearchAndGetResultAsync(ByVal oLoginInfo As LoginInfo, ByVal strQuery As String, ByVal DatabaseMask As DatabaseType, ByVal SelectedDatabase As DatabaseType, ByVal DtFrom As String, ByVal DtTo As String, ByVal MediaType As String, ByVal StartIndex As Integer, ByVal Length As Integer, ByVal oLayout As Layout, ByVal oSortInfo As SortInfo, ByVal eProductType As eProductType, ByVal userState As Object)
            If (Me.SearchAndGetResultOperationCompleted Is Nothing) Then
                Me.SearchAndGetResultOperationCompleted = AddressOf Me.OnSearchAndGetResultOperationCompleted
            End If
            ' This array must stay in the same order as the one in SearchAndGetResult, since both
            ' are serialized against the same method description.
            Me.InvokeAsync("SearchAndGetResult", New Object() {oLoginInfo, strQuery, DatabaseMask, SelectedDatabase, DtFrom, DtTo, MediaType, StartIndex, Length, oLayout, oSortInfo, eProductType}, Me.SearchAndGetResultOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchAndGetResultOperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchAndGetResultCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No part of the request is kept by the proxy, so UserState is the only link from
                ' this event back to the search that produced it.
                RaiseEvent SearchAndGetResultCompleted(Me, New SearchAndGetResultCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetResultList", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetResultList(ByVal LoginInfo As LoginInfo, ByVal SearchId As Integer, ByVal SelectedDatabase As DatabaseType, ByVal Layout As Layout, ByVal StartIndex As Integer, ByVal Length As Integer, ByVal oSortInfo As SortInfo) As String
            ' Takes a SearchId integer instead of a query. Here Layout comes before StartIndex and
            ' Length, whereas in SearchAndGetResult the paging pair comes before the layout, so
            ' the two calls cannot be converted by moving arguments across unchanged.
            Dim results() As Object = Me.Invoke("GetResultList", New Object() {LoginInfo, SearchId, SelectedDatabase, Layout, StartIndex, Length, oSortInfo})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetResultListAsync(ByVal LoginInfo As LoginInfo, ByVal SearchId As Integer, ByVal SelectedDatabase As DatabaseType, ByVal Layout As Layout, ByVal StartIndex As Integer, ByVal Length As Integer, ByVal oSortInfo As SortInfo)
            ' Forwards the seven arguments in the same order and adds Nothing as userState.
            Me.GetResultListAsync(LoginInfo, SearchId, SelectedDatabase, Layout, StartIndex, Length, oSortInfo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetResultListAsync(ByVal LoginInfo As LoginInfo, ByVal SearchId As Integer, ByVal SelectedDatabase As DatabaseType, ByVal Layout As Layout, ByVal StartIndex As Integer, ByVal Length As Integer, ByVal oSortInfo As SortInfo, ByVal userState As Object)
            If (Me.GetResultListOperationCompleted Is Nothing) Then
                Me.GetResultListOperationCompleted = AddressOf Me.OnGetResultListOperationCompleted
            End If
            ' The array repeats the order SearchId, SelectedDatabase, Layout, StartIndex, Length,
            ' oSortInfo.
            Me.InvokeAsync("GetResultList", New Object() {LoginInfo, SearchId, SelectedDatabase, Layout, StartIndex, Length, oSortInfo}, Me.GetResultListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetResultListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetResultListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetResultListCompleted(Me, New GetResultListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetResultDetail", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetResultDetail(ByVal LoginInfo As LoginInfo, ByVal SearchId As Integer, ByVal SelectedDatabase As DatabaseType, ByVal Layout As Layout, ByVal Index As Integer) As String
            ' Uses the same leading SearchId, SelectedDatabase and Layout as GetResultList, but a
            ' single Index instead of a StartIndex and Length window. The reply is a String.
            Dim results() As Object = Me.Invoke("GetResultDetail", New Object() {LoginInfo, SearchId, SelectedDatabase, Layout, Index})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetResultDetailAsync(ByVal LoginInfo As LoginInfo, ByVal SearchId As Integer, ByVal SelectedDatabase As DatabaseType, ByVal Layout As Layout, ByVal Index As Integer)
            Me.GetResultDetailAsync(LoginInfo, SearchId, SelectedDatabase, Layout, Index, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetResultDetailAsync(ByVal LoginInfo As LoginInfo, ByVal SearchId As Integer, ByVal SelectedDatabase As DatabaseType, ByVal Layout As Layout, ByVal Index As Integer, ByVal userState As Object)
            If (Me.GetResultDetailOperationCompleted Is Nothing) Then
                Me.GetResultDetailOperationCompleted = AddressOf Me.OnGetResultDetailOperationCompleted
            End If
            ' Five-element array in signature order, with Index last.
            Me.InvokeAsync("GetResultDetail", New Object() {LoginInfo, SearchId, SelectedDatabase, Layout, Index}, Me.GetResultDetailOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetResultDetailOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetResultDetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetResultDetailCompleted(Me, New GetResultDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetDataRecord", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataRecord(ByVal LoginInfo As LoginInfo, ByVal Layout As Layout, ByVal Identifier As String) As String
            ' Layout comes before Identifier here, whereas GetCoverUrl takes Identifier before its
            ' enum. Each argument array follows its own signature.
            Dim results() As Object = Me.Invoke("GetDataRecord", New Object() {LoginInfo, Layout, Identifier})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDataRecordAsync(ByVal LoginInfo As LoginInfo, ByVal Layout As Layout, ByVal Identifier As String)
            Me.GetDataRecordAsync(LoginInfo, Layout, Identifier, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDataRecordAsync(ByVal LoginInfo As LoginInfo, ByVal Layout As Layout, ByVal Identifier As String, ByVal userState As Object)
            If (Me.GetDataRecordOperationCompleted Is Nothing) Then
                Me.GetDataRecordOperationCompleted = AddressOf Me.OnGetDataRecordOperationCompleted
            End If
            ' The array order Layout, Identifier must match the blocking call.
            Me.InvokeAsync("GetDataRecord", New Object() {LoginInfo, Layout, Identifier}, Me.GetDataRecordOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDataRecordOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDataRecordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDataRecordCompleted(Me, New GetDataRecordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetIndex", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIndex(ByVal LoginInfo As LoginInfo, ByVal SearchArea As SearchArea, ByVal Query As String) As String
            ' Sends a SearchArea enum and a Query string; the reply is returned as a String
            ' without parsing.
            Dim results() As Object = Me.Invoke("GetIndex", New Object() {LoginInfo, SearchArea, Query})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetIndexAsync(ByVal LoginInfo As LoginInfo, ByVal SearchArea As SearchArea, ByVal Query As String)
            Me.GetIndexAsync(LoginInfo, SearchArea, Query, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetIndexAsync(ByVal LoginInfo As LoginInfo, ByVal SearchArea As SearchArea, ByVal Query As String, ByVal userState As Object)
            If (Me.GetIndexOperationCompleted Is Nothing) Then
                Me.GetIndexOperationCompleted = AddressOf Me.OnGetIndexOperationCompleted
            End If
            ' Same three-element array as the blocking call.
            Me.InvokeAsync("GetIndex", New Object() {LoginInfo, SearchArea, Query}, Me.GetIndexOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetIndexOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIndexCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetIndexCompleted(Me, New GetIndexCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetCoverUrl", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCoverUrl(ByVal LoginInfo As LoginInfo, ByVal Identifier As String, ByVal Size As CoverSize) As String
            ' The CoverSize enum is the last argument. The reply is returned as a String, with no
            ' parsing or URL validation here.
            Dim results() As Object = Me.Invoke("GetCoverUrl", New Object() {LoginInfo, Identifier, Size})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCoverUrlAsync(ByVal LoginInfo As LoginInfo, ByVal Identifier As String, ByVal Size As CoverSize)
            Me.GetCoverUrlAsync(LoginInfo, Identifier, Size, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCoverUrlAsync(ByVal LoginInfo As LoginInfo, ByVal Identifier As String, ByVal Size As CoverSize, ByVal userState As Object)
            If (Me.GetCoverUrlOperationCompleted Is Nothing) Then
                Me.GetCoverUrlOperationCompleted = AddressOf Me.OnGetCoverUrlOperationCompleted
            End If
            ' Cover requests run through their own callback, so they can overlap with other
            ' operations' async calls without sharing an event.
            Me.InvokeAsync("GetCoverUrl", New Object() {LoginInfo, Identifier, Size}, Me.GetCoverUrlOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCoverUrlOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCoverUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCoverUrlCompleted(Me, New GetCoverUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetPublisherData", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPublisherData(ByVal LoginInfo As LoginInfo, ByVal Kennnummer As String) As String
            ' Kennnummer is sent under the element name Kennnummer, because no XmlElement rename
            ' is applied to it.
            Dim results() As Object = Me.Invoke("GetPublisherData", New Object() {LoginInfo, Kennnummer})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetPublisherDataAsync(ByVal LoginInfo As LoginInfo, ByVal Kennnummer As String)
            Me.GetPublisherDataAsync(LoginInfo, Kennnummer, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetPublisherDataAsync(ByVal LoginInfo As LoginInfo, ByVal Kennnummer As String, ByVal userState As Object)
            If (Me.GetPublisherDataOperationCompleted Is Nothing) Then
                Me.GetPublisherDataOperationCompleted = AddressOf Me.OnGetPublisherDataOperationCompleted
            End If
            ' Two-element array, LoginInfo then Kennnummer.
            Me.InvokeAsync("GetPublisherData", New Object() {LoginInfo, Kennnummer}, Me.GetPublisherDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPublisherDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPublisherDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPublisherDataCompleted(Me, New GetPublisherDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vlbapi.bvdep.com/GetMMoUrls", RequestNamespace:="http://vlbapi.bvdep.com/", ResponseNamespace:="http://vlbapi.bvdep.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMMoUrls(ByVal LoginInfo As LoginInfo, ByVal Identifier As String, ByVal PublisherId As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> MmoInfo()
            ' The return attribute marks array items as not nillable, so the serializer reads the
            ' reply as a list of MmoInfo elements without nil entries. The call takes both an
            ' Identifier and a PublisherId string.
            Dim results() As Object = Me.Invoke("GetMMoUrls", New Object() {LoginInfo, Identifier, PublisherId})
            ' The results element is cast to an MmoInfo array. A Nothing result passes through the
            ' cast, so callers should check it before reading Length or iterating.
            Return CType(results(0),MmoInfo())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMMoUrlsAsync(ByVal LoginInfo As LoginInfo, ByVal Identifier As String, ByVal PublisherId As String)
            Me.GetMMoUrlsAsync(LoginInfo, Identifier, PublisherId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMMoUrlsAsync(ByVal LoginInfo As LoginInfo, ByVal Identifier As String, ByVal PublisherId As String, ByVal userState As Object)
            If (Me.GetMMoUrlsOperationCompleted Is Nothing) Then
                Me.GetMMoUrlsOperationCompleted = AddressOf Me.OnGetMMoUrlsOperationCompleted
            End If
            ' Uses the same three-element array as the blocking call, with Identifier before
            ' PublisherId.
            Me.InvokeAsync("GetMMoUrls", New Object() {LoginInfo, Identifier, PublisherId}, Me.GetMMoUrlsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMMoUrlsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMMoUrlsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The array reply reaches handlers only through the typed event args built from
                ' invokeArgs.Results.
                RaiseEvent GetMMoUrlsCompleted(Me, New GetMMoUrlsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Shadows the base method only to re-expose it on this class. It cancels the pending
            ' async call registered with the same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an endpoint as local only when its host is named localhost, compared
        ''' case-insensitively, and its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing returns False before the Uri constructor, which would throw on it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string throws a UriFormatException here, which escapes to
            ' the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
