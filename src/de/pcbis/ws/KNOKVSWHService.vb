Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.pcbis.ws
    
    ''' <summary>
    ''' The binding attribute ties every operation to the KNOKVSWHPortSoapBinding binding and its
    ''' namespace. DebuggerStepThrough makes the debugger step over this class's code.
    ''' DesignerCategory "code" keeps the designer from opening this component class as a design
    ''' surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="KNOKVSWHPortSoapBinding", [Namespace]:="http://ws.pcbis.de/")>  _
    Public Class KNOKVSWHService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion callback for loginAsync. It stays Nothing until the first async
        ''' login and is then reused for every later one, so each async call does not build a new
        ''' delegate. Each field below does the same for its own operation.
        ''' </summary>
        Private loginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private logoutOperationCompleted As System.Threading.SendOrPostCallback
        
        Private titelSucheOperationCompleted As System.Threading.SendOrPostCallback
        
        Private selectFormatOperationCompleted As System.Threading.SendOrPostCallback
        
        Private titelLesenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private titelSucheLesenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private titelRegisterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getFilterListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMultimediaInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMultimediaDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private olaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private quickOlaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkVersionExtendedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Is False only while default credentials were switched on by the constructor itself for a
        ''' local endpoint. It turns True when the constructor sees a non-local URL or when a caller
        ''' assigns UseDefaultCredentials. The Url setter reads it to decide whether it may undo the
        ''' automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base protocol must exist before Url and UseDefaultCredentials, which write
            ' through to it, are touched.
            MyBase.New
            ' The endpoint comes from application settings and goes through the shadowed Url
            ' setter below. At this point the base Url is still Nothing, so that setter's first
            ' check returns False and it only stores the value.
            Me.Url = My.MySettings.Default.LiBraSBiblio_de_pcbis_ws_KNOKVSWHService
            ' Example: a settings URL on localhost with port 8080 passes the local test, so
            ' default credentials are turned on. A URL on localhost with no port reports port 80,
            ' fails the test and takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through Me goes through the shadowed property, which sets the flag to
                ' True. The next line must come after this one to put the flag back to False; in
                ' the reverse order the flag would stay True and the Url setter would never clear
                ' these credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the credential setting counts as the caller's, so no
                ' later Url change will alter it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Because this property shadows rather than overrides, the credential logic runs only when
        ''' Url is set through a reference typed as this class. Setting it through a base-class
        ''' reference writes the URL directly and skips the check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, the credentials were
                ' switched on automatically, and the new URL is not local. Example: after
                ' constructing with localhost:8080, switching to a remote host clears default
                ' credentials, while switching to localhost:9000 keeps them. Both URLs are parsed
                ' by System.Uri, so a malformed or relative string throws here before anything is
                ' stored.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase rather than Me so that the flag stays False. Going
                    ' through Me would mark the change as made by the caller.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new URL is stored only after the check, because the check has to look at the
                ' old URL in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also shadows the base property. Any assignment through this class, even one that repeats
        ''' the current value, counts as an explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From here on the Url setter never touches credentials, whatever URLs follow.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event loginCompleted As loginCompletedEventHandler
        
        '''<remarks/>
        Public Event logoutCompleted As logoutCompletedEventHandler
        
        '''<remarks/>
        Public Event titelSucheCompleted As titelSucheCompletedEventHandler
        
        '''<remarks/>
        Public Event selectFormatCompleted As selectFormatCompletedEventHandler
        
        '''<remarks/>
        Public Event titelLesenCompleted As titelLesenCompletedEventHandler
        
        '''<remarks/>
        Public Event titelSucheLesenCompleted As titelSucheLesenCompletedEventHandler
        
        '''<remarks/>
        Public Event titelRegisterCompleted As titelRegisterCompletedEventHandler
        
        '''<remarks/>
        Public Event getFilterListCompleted As getFilterListCompletedEventHandler
        
        '''<remarks/>
        Public Event getMultimediaInfoCompleted As getMultimediaInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event getMultimediaDataCompleted As getMultimediaDataCompletedEventHandler
        
        '''<remarks/>
        Public Event olaCompleted As olaCompletedEventHandler
        
        '''<remarks/>
        Public Event quickOlaCompleted As quickOlaCompletedEventHandler
        
        '''<remarks/>
        Public Event checkVersionCompleted As checkVersionCompletedEventHandler
        
        '''<remarks/>
        Public Event checkVersionExtendedCompleted As checkVersionExtendedCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function login(<System.Xml.Serialization.XmlElementAttribute("login", [Namespace]:="http://ws.pcbis.de/")> ByVal login1 As login) As <System.Xml.Serialization.XmlElementAttribute("loginResponse", [Namespace]:="http://ws.pcbis.de/")> loginResponse
            ' Invoke finds the SOAP metadata on this method by the name "login". It serializes
            ' login1 as the single bare body element "login" and returns the deserialized response
            ' parts, of which the first is the loginResponse. A SOAP fault or transport failure
            ' surfaces here as an exception thrown by the base class, not as a Nothing result.
            Dim results() As Object = Me.Invoke("login", New Object() {login1})
            Return CType(results(0),loginResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub loginAsync(ByVal login1 As login)
            ' Forwards with a Nothing user state, so this call cannot be singled out later through
            ' CancelAsync by a state object of its own.
            Me.loginAsync(login1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub loginAsync(ByVal login1 As login, ByVal userState As Object)
            ' The callback is bound on first use and then reused for every later async login.
            If (Me.loginOperationCompleted Is Nothing) Then
                Me.loginOperationCompleted = AddressOf Me.OnloginOperationCompleted
            End If
            ' InvokeAsync returns without waiting. When the call ends, the base class passes
            ' InvokeCompletedEventArgs to the cached callback, and userState travels with it so a
            ' handler can tell concurrent calls apart.
            Me.InvokeAsync("login", New Object() {login1}, Me.loginOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion data as Object because it is a SendOrPostCallback, and casts it
        ''' back before raising the event.
        ''' </summary>
        Private Sub OnloginOperationCompleted(ByVal arg As Object)
            ' loginCompletedEvent is the backing field that Visual Basic creates for the
            ' loginCompleted event. With no handler attached, the outcome, including any error, is
            ' dropped silently.
            If (Not (Me.loginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are all handed on, so an async failure
                ' reaches the handler as data in the event arguments rather than as a thrown
                ' exception.
                RaiseEvent loginCompleted(Me, New loginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function logout(<System.Xml.Serialization.XmlElementAttribute("logout", [Namespace]:="http://ws.pcbis.de/")> ByVal logout1 As logout) As <System.Xml.Serialization.XmlElementAttribute("logoutResponse", [Namespace]:="http://ws.pcbis.de/")> logoutResponse
            ' Same request and response pattern as login, sending a bare "logout" element and
            ' casting the first result to logoutResponse.
            Dim results() As Object = Me.Invoke("logout", New Object() {logout1})
            Return CType(results(0),logoutResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub logoutAsync(ByVal logout1 As logout)
            Me.logoutAsync(logout1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub logoutAsync(ByVal logout1 As logout, ByVal userState As Object)
            If (Me.logoutOperationCompleted Is Nothing) Then
                Me.logoutOperationCompleted = AddressOf Me.OnlogoutOperationCompleted
            End If
            ' Uses its own cached callback, so logout completions raise only logoutCompleted and
            ' never reach login handlers.
            Me.InvokeAsync("logout", New Object() {logout1}, Me.logoutOperationCompleted, userState)
        End Sub
        
        Private Sub OnlogoutOperationCompleted(ByVal arg As Object)
            ' Skips building the event arguments when no one listens for logoutCompleted.
            If (Not (Me.logoutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent logoutCompleted(Me, New logoutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function titelSuche(<System.Xml.Serialization.XmlElementAttribute("titelSuche", [Namespace]:="http://ws.pcbis.de/")> ByVal titelSuche1 As titelSuche) As <System.Xml.Serialization.XmlElementAttribute("titelSucheResponse", [Namespace]:="http://ws.pcbis.de/")> titelSucheResponse
            ' Sends titelSuche1 as the bare "titelSuche" element. The cast expects the first
            ' result part to be a titelSucheResponse.
            Dim results() As Object = Me.Invoke("titelSuche", New Object() {titelSuche1})
            Return CType(results(0),titelSucheResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub titelSucheAsync(ByVal titelSuche1 As titelSuche)
            Me.titelSucheAsync(titelSuche1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub titelSucheAsync(ByVal titelSuche1 As titelSuche, ByVal userState As Object)
            If (Me.titelSucheOperationCompleted Is Nothing) Then
                Me.titelSucheOperationCompleted = AddressOf Me.OntitelSucheOperationCompleted
            End If
            ' Starts the call without waiting for it. Several titelSuche calls may be outstanding
            ' at once, told apart by their userState.
            Me.InvokeAsync("titelSuche", New Object() {titelSuche1}, Me.titelSucheOperationCompleted, userState)
        End Sub
        
        Private Sub OntitelSucheOperationCompleted(ByVal arg As Object)
            If (Not (Me.titelSucheCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The first element of invokeArgs.Results is the one the blocking titelSuche
                ' method would have returned.
                RaiseEvent titelSucheCompleted(Me, New titelSucheCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function selectFormat(<System.Xml.Serialization.XmlElementAttribute("selectFormat", [Namespace]:="http://ws.pcbis.de/")> ByVal selectFormat1 As selectFormat) As <System.Xml.Serialization.XmlElementAttribute("selectFormatResponse", [Namespace]:="http://ws.pcbis.de/")> selectFormatResponse
            ' Sends selectFormat1 as the bare "selectFormat" element and returns the first result
            ' part as a selectFormatResponse.
            Dim results() As Object = Me.Invoke("selectFormat", New Object() {selectFormat1})
            Return CType(results(0),selectFormatResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub selectFormatAsync(ByVal selectFormat1 As selectFormat)
            Me.selectFormatAsync(selectFormat1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub selectFormatAsync(ByVal selectFormat1 As selectFormat, ByVal userState As Object)
            If (Me.selectFormatOperationCompleted Is Nothing) Then
                Me.selectFormatOperationCompleted = AddressOf Me.OnselectFormatOperationCompleted
            End If
            ' The operation name passed here must match the method name selectFormat, because the
            ' base class looks up the SOAP metadata by that name.
            Me.InvokeAsync("selectFormat", New Object() {selectFormat1}, Me.selectFormatOperationCompleted, userState)
        End Sub
        
        Private Sub OnselectFormatOperationCompleted(ByVal arg As Object)
            If (Not (Me.selectFormatCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data in selectFormatCompletedEventArgs for handlers of
                ' selectFormatCompleted.
                RaiseEvent selectFormatCompleted(Me, New selectFormatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function titelLesen(<System.Xml.Serialization.XmlElementAttribute("titelLesen", [Namespace]:="http://ws.pcbis.de/")> ByVal titelLesen1 As titelLesen) As <System.Xml.Serialization.XmlElementAttribute("titelLesenResponse", [Namespace]:="http://ws.pcbis.de/")> titelLesenResponse
            ' Sends titelLesen1 as the bare "titelLesen" element and casts the first result to
            ' titelLesenResponse.
            Dim results() As Object = Me.Invoke("titelLesen", New Object() {titelLesen1})
            Return CType(results(0),titelLesenResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub titelLesenAsync(ByVal titelLesen1 As titelLesen)
            Me.titelLesenAsync(titelLesen1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub titelLesenAsync(ByVal titelLesen1 As titelLesen, ByVal userState As Object)
            If (Me.titelLesenOperationCompleted Is Nothing) Then
                Me.titelLesenOperationCompleted = AddressOf Me.OntitelLesenOperationCompleted
            End If
            ' The same callback instance is passed on every call, since the field is set only
            ' once.
            Me.InvokeAsync("titelLesen", New Object() {titelLesen1}, Me.titelLesenOperationCompleted, userState)
        End Sub
        
        Private Sub OntitelLesenOperationCompleted(ByVal arg As Object)
            If (Not (Me.titelLesenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached to titelLesenCompleted.
                RaiseEvent titelLesenCompleted(Me, New titelLesenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function titelSucheLesen(<System.Xml.Serialization.XmlElementAttribute("titelSucheLesen", [Namespace]:="http://ws.pcbis.de/")> ByVal titelSucheLesen1 As titelSucheLesen) As <System.Xml.Serialization.XmlElementAttribute("titelSucheLesenResponse", [Namespace]:="http://ws.pcbis.de/")> titelSucheLesenResponse
            ' Sends titelSucheLesen1 as the bare "titelSucheLesen" element. The response comes
            ' back as a titelSucheLesenResponse in the first result slot.
            Dim results() As Object = Me.Invoke("titelSucheLesen", New Object() {titelSucheLesen1})
            Return CType(results(0),titelSucheLesenResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub titelSucheLesenAsync(ByVal titelSucheLesen1 As titelSucheLesen)
            Me.titelSucheLesenAsync(titelSucheLesen1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub titelSucheLesenAsync(ByVal titelSucheLesen1 As titelSucheLesen, ByVal userState As Object)
            If (Me.titelSucheLesenOperationCompleted Is Nothing) Then
                Me.titelSucheLesenOperationCompleted = AddressOf Me.OntitelSucheLesenOperationCompleted
            End If
            ' userState is passed through unchanged and returned in the completion event for this
            ' call.
            Me.InvokeAsync("titelSucheLesen", New Object() {titelSucheLesen1}, Me.titelSucheLesenOperationCompleted, userState)
        End Sub
        
        Private Sub OntitelSucheLesenOperationCompleted(ByVal arg As Object)
            If (Not (Me.titelSucheLesenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the raw result array to titelSucheLesenCompletedEventArgs together with
                ' the error and cancel status.
                RaiseEvent titelSucheLesenCompleted(Me, New titelSucheLesenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function titelRegister(<System.Xml.Serialization.XmlElementAttribute("titelRegister", [Namespace]:="http://ws.pcbis.de/")> ByVal titelRegister1 As titelRegister) As <System.Xml.Serialization.XmlElementAttribute("titelRegisterResponse", [Namespace]:="http://ws.pcbis.de/")> titelRegisterResponse
            ' Sends titelRegister1 as the bare "titelRegister" element. A fault throws before the
            ' cast to titelRegisterResponse is reached.
            Dim results() As Object = Me.Invoke("titelRegister", New Object() {titelRegister1})
            Return CType(results(0),titelRegisterResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub titelRegisterAsync(ByVal titelRegister1 As titelRegister)
            Me.titelRegisterAsync(titelRegister1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub titelRegisterAsync(ByVal titelRegister1 As titelRegister, ByVal userState As Object)
            If (Me.titelRegisterOperationCompleted Is Nothing) Then
                Me.titelRegisterOperationCompleted = AddressOf Me.OntitelRegisterOperationCompleted
            End If
            ' Starts titelRegister in the background, with completion routed to
            ' OntitelRegisterOperationCompleted.
            Me.InvokeAsync("titelRegister", New Object() {titelRegister1}, Me.titelRegisterOperationCompleted, userState)
        End Sub
        
        Private Sub OntitelRegisterOperationCompleted(ByVal arg As Object)
            If (Not (Me.titelRegisterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Event handlers receive this proxy as the sender.
                RaiseEvent titelRegisterCompleted(Me, New titelRegisterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getFilterList(<System.Xml.Serialization.XmlElementAttribute("getFilterList", [Namespace]:="http://ws.pcbis.de/")> ByVal getFilterList1 As getFilterList) As <System.Xml.Serialization.XmlElementAttribute("getFilterListResponse", [Namespace]:="http://ws.pcbis.de/")> getFilterListResponse
            ' Sends getFilterList1 as the bare "getFilterList" element and returns the first
            ' result part as a getFilterListResponse.
            Dim results() As Object = Me.Invoke("getFilterList", New Object() {getFilterList1})
            Return CType(results(0),getFilterListResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getFilterListAsync(ByVal getFilterList1 As getFilterList)
            Me.getFilterListAsync(getFilterList1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getFilterListAsync(ByVal getFilterList1 As getFilterList, ByVal userState As Object)
            If (Me.getFilterListOperationCompleted Is Nothing) Then
                Me.getFilterListOperationCompleted = AddressOf Me.OngetFilterListOperationCompleted
            End If
            ' Shares the cancellation mechanism of the base class: the userState given here is the
            ' key CancelAsync looks for.
            Me.InvokeAsync("getFilterList", New Object() {getFilterList1}, Me.getFilterListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetFilterListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getFilterListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached to getFilterListCompleted.
                RaiseEvent getFilterListCompleted(Me, New getFilterListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getMultimediaInfo(<System.Xml.Serialization.XmlElementAttribute("getMultimediaInfo", [Namespace]:="http://ws.pcbis.de/")> ByVal getMultimediaInfo1 As getMultimediaInfo) As <System.Xml.Serialization.XmlElementAttribute("getMultimediaInfoResponse", [Namespace]:="http://ws.pcbis.de/")> getMultimediaInfoResponse
            ' Sends getMultimediaInfo1 as the bare "getMultimediaInfo" element and casts the first
            ' result part to getMultimediaInfoResponse.
            Dim results() As Object = Me.Invoke("getMultimediaInfo", New Object() {getMultimediaInfo1})
            Return CType(results(0),getMultimediaInfoResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getMultimediaInfoAsync(ByVal getMultimediaInfo1 As getMultimediaInfo)
            Me.getMultimediaInfoAsync(getMultimediaInfo1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getMultimediaInfoAsync(ByVal getMultimediaInfo1 As getMultimediaInfo, ByVal userState As Object)
            If (Me.getMultimediaInfoOperationCompleted Is Nothing) Then
                Me.getMultimediaInfoOperationCompleted = AddressOf Me.OngetMultimediaInfoOperationCompleted
            End If
            ' Starts getMultimediaInfo without waiting; the outcome arrives through
            ' getMultimediaInfoCompleted.
            Me.InvokeAsync("getMultimediaInfo", New Object() {getMultimediaInfo1}, Me.getMultimediaInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OngetMultimediaInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMultimediaInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the error and cancel state along with the results so handlers see
                ' failures here.
                RaiseEvent getMultimediaInfoCompleted(Me, New getMultimediaInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getMultimediaData(<System.Xml.Serialization.XmlElementAttribute("getMultimediaData", [Namespace]:="http://ws.pcbis.de/")> ByVal getMultimediaData1 As getMultimediaData) As <System.Xml.Serialization.XmlElementAttribute("getMultimediaDataResponse", [Namespace]:="http://ws.pcbis.de/")> getMultimediaDataResponse
            ' Sends getMultimediaData1 as the bare "getMultimediaData" element. The whole response
            ' is deserialized before the cast to getMultimediaDataResponse returns it.
            Dim results() As Object = Me.Invoke("getMultimediaData", New Object() {getMultimediaData1})
            Return CType(results(0),getMultimediaDataResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getMultimediaDataAsync(ByVal getMultimediaData1 As getMultimediaData)
            Me.getMultimediaDataAsync(getMultimediaData1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getMultimediaDataAsync(ByVal getMultimediaData1 As getMultimediaData, ByVal userState As Object)
            If (Me.getMultimediaDataOperationCompleted Is Nothing) Then
                Me.getMultimediaDataOperationCompleted = AddressOf Me.OngetMultimediaDataOperationCompleted
            End If
            ' Same async path as the other operations, with its own cached callback.
            Me.InvokeAsync("getMultimediaData", New Object() {getMultimediaData1}, Me.getMultimediaDataOperationCompleted, userState)
        End Sub
        
        Private Sub OngetMultimediaDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMultimediaDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached to getMultimediaDataCompleted.
                RaiseEvent getMultimediaDataCompleted(Me, New getMultimediaDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ola(<System.Xml.Serialization.XmlElementAttribute("ola", [Namespace]:="http://ws.pcbis.de/")> ByVal ola1 As ola) As <System.Xml.Serialization.XmlElementAttribute("olaResponse", [Namespace]:="http://ws.pcbis.de/")> olaResponse
            ' Sends ola1 as the bare "ola" element and casts the first result part to olaResponse.
            Dim results() As Object = Me.Invoke("ola", New Object() {ola1})
            Return CType(results(0),olaResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub olaAsync(ByVal ola1 As ola)
            Me.olaAsync(ola1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub olaAsync(ByVal ola1 As ola, ByVal userState As Object)
            If (Me.olaOperationCompleted Is Nothing) Then
                Me.olaOperationCompleted = AddressOf Me.OnolaOperationCompleted
            End If
            ' Starts ola without waiting; completion goes to OnolaOperationCompleted.
            Me.InvokeAsync("ola", New Object() {ola1}, Me.olaOperationCompleted, userState)
        End Sub
        
        Private Sub OnolaOperationCompleted(ByVal arg As Object)
            If (Not (Me.olaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data for handlers of olaCompleted.
                RaiseEvent olaCompleted(Me, New olaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function quickOla(<System.Xml.Serialization.XmlElementAttribute("quickOla", [Namespace]:="http://ws.pcbis.de/")> ByVal quickOla1 As quickOla) As <System.Xml.Serialization.XmlElementAttribute("quickOlaResponse", [Namespace]:="http://ws.pcbis.de/")> quickOlaResponse
            ' Sends quickOla1 as the bare "quickOla" element and casts the first result part to
            ' quickOlaResponse.
            Dim results() As Object = Me.Invoke("quickOla", New Object() {quickOla1})
            Return CType(results(0),quickOlaResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub quickOlaAsync(ByVal quickOla1 As quickOla)
            Me.quickOlaAsync(quickOla1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub quickOlaAsync(ByVal quickOla1 As quickOla, ByVal userState As Object)
            If (Me.quickOlaOperationCompleted Is Nothing) Then
                Me.quickOlaOperationCompleted = AddressOf Me.OnquickOlaOperationCompleted
            End If
            ' Starts quickOla without waiting, carrying userState through to quickOlaCompleted.
            Me.InvokeAsync("quickOla", New Object() {quickOla1}, Me.quickOlaOperationCompleted, userState)
        End Sub
        
        Private Sub OnquickOlaOperationCompleted(ByVal arg As Object)
            If (Not (Me.quickOlaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached to quickOlaCompleted.
                RaiseEvent quickOlaCompleted(Me, New quickOlaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function checkVersion(<System.Xml.Serialization.XmlElementAttribute("checkVersion", [Namespace]:="http://ws.pcbis.de/")> ByVal checkVersion1 As String) As <System.Xml.Serialization.XmlElementAttribute("checkVersionResponse", [Namespace]:="http://ws.pcbis.de/")> String
            ' Unlike the other operations, both request and response here are plain strings. The
            ' string is serialized directly as the "checkVersion" element, and the
            ' "checkVersionResponse" element is read back as a String.
            Dim results() As Object = Me.Invoke("checkVersion", New Object() {checkVersion1})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub checkVersionAsync(ByVal checkVersion1 As String)
            Me.checkVersionAsync(checkVersion1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkVersionAsync(ByVal checkVersion1 As String, ByVal userState As Object)
            If (Me.checkVersionOperationCompleted Is Nothing) Then
                Me.checkVersionOperationCompleted = AddressOf Me.OncheckVersionOperationCompleted
            End If
            ' Wraps the string argument in a one-element array, as InvokeAsync expects for every
            ' operation.
            Me.InvokeAsync("checkVersion", New Object() {checkVersion1}, Me.checkVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The string result sits in the first element of invokeArgs.Results, which
                ' checkVersionCompletedEventArgs receives unchanged.
                RaiseEvent checkVersionCompleted(Me, New checkVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function checkVersionExtended(<System.Xml.Serialization.XmlElementAttribute("checkVersionExtended", [Namespace]:="http://ws.pcbis.de/")> ByVal checkVersionExtended1 As checkVersionExtendedType) As <System.Xml.Serialization.XmlElementAttribute("checkVersionExtendedResponse", [Namespace]:="http://ws.pcbis.de/")> checkVersionExtendedResponseType
            ' Uses types whose names differ from the element names: a checkVersionExtendedType
            ' goes out as "checkVersionExtended", and "checkVersionExtendedResponse" is read back
            ' as a checkVersionExtendedResponseType.
            Dim results() As Object = Me.Invoke("checkVersionExtended", New Object() {checkVersionExtended1})
            Return CType(results(0),checkVersionExtendedResponseType)
        End Function
        
        '''<remarks/>
        Public Overloads Sub checkVersionExtendedAsync(ByVal checkVersionExtended1 As checkVersionExtendedType)
            Me.checkVersionExtendedAsync(checkVersionExtended1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkVersionExtendedAsync(ByVal checkVersionExtended1 As checkVersionExtendedType, ByVal userState As Object)
            If (Me.checkVersionExtendedOperationCompleted Is Nothing) Then
                Me.checkVersionExtendedOperationCompleted = AddressOf Me.OncheckVersionExtendedOperationCompleted
            End If
            ' Starts checkVersionExtended without waiting, with completion routed through its own
            ' cached callback.
            Me.InvokeAsync("checkVersionExtended", New Object() {checkVersionExtended1}, Me.checkVersionExtendedOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckVersionExtendedOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkVersionExtendedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when a handler is attached to checkVersionExtendedCompleted.
                RaiseEvent checkVersionExtendedCompleted(Me, New checkVersionExtendedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which cancels the pending async call started with the
            ' same userState. That call's Completed event then reports it as cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for a URL whose host is localhost and whose port is 1024 or higher.
        ''' The constructor and the Url setter use it to decide whether default credentials were
        ''' switched on automatically.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string count as not local and are turned away before
            ' System.Uri would reject them.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws for relative or malformed strings, so a bad URL fails here, inside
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
