' Client for a SOAP service with two operations. einzelTitel sends one einzelTitel and gets back
' an array of LieferbarkeitsMeldung; auftrag sends an array of them and gets back an array of
' reply arrays. Each operation has a blocking form that calls Invoke and casts element 0 of the
' results. It also has an asynchronous form whose callback, created once and cached, wraps the
' base-class completion data in the matching completion-argument class and raises the event. The
' Url and UseDefaultCredentials shadows share one flag so that a service on localhost gets default
' credentials until the URL moves elsewhere or the caller chooses.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace vva_ola

    <System.Web.Services.WebServiceBindingAttribute(Name:="LieferbarkeitsServiceSoap11Binding", [Namespace]:="http://ola"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class LieferbarkeitsService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Created on the first asynchronous einzelTitel call and reused by every later one.
        ''' </summary>
        Private einzelTitelOperationCompleted As System.Threading.SendOrPostCallback

        Private auftragOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once a caller sets UseDefaultCredentials, or when the object was built for a
        ''' non-local URL. While it is True, changing Url never touches the credentials setting.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' Assigns through the shadowing Url property below, so the credential check in its
            ' setter also runs during construction.
            Me.Url = My.MySettings.Default.LiBraSBiblio_vva_ola_LieferbarkeitsService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' A local service on localhost with a port of 1024 or above gets default
                ' credentials automatically.
                Me.UseDefaultCredentials = true
                ' Must come after the assignment above, whose setter sets the flag to True.
                ' Resetting it marks the credentials as automatic, so a later move to a non-local
                ' URL switches them off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Turns default credentials off only when all three hold: the old URL was local,
                ' the current setting was automatic, and the new URL is not local. For example,
                ' moving from localhost port 8080 to another host clears them, while a caller's
                ' own setting is never overridden.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored after the check, because the check must read the old URL through
                ' MyBase.Url.
                MyBase.Url = value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, counts as a caller's choice and stops
                ' the Url setter from changing credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        Public Event einzelTitelCompleted As einzelTitelCompletedEventHandler

        Public Event auftragCompleted As auftragCompletedEventHandler

        ''' <summary>
        ''' Document literal with bare parameters: the einzelTitel object itself becomes the SOAP
        ''' body element, and the reply's retTitel items form the returned array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:einzelTitel", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function einzelTitel(<System.Xml.Serialization.XmlElementAttribute("einzelTitel", [Namespace]:="http://ola")> ByVal einzelTitel1 As einzelTitel) As <System.Xml.Serialization.XmlArrayAttribute("einzelTitelResponse", [Namespace]:="http://ola"), System.Xml.Serialization.XmlArrayItemAttribute("retTitel")> LieferbarkeitsMeldung()
            ' Blocks until the reply arrives; SOAP faults and transport errors surface as
            ' exceptions from Invoke.
            Dim results() As Object = Me.Invoke("einzelTitel", New Object() {einzelTitel1})
            Return CType(results(0),LieferbarkeitsMeldung())
        End Function

        Public Overloads Sub einzelTitelAsync(ByVal einzelTitel1 As einzelTitel)
            ' Passes Nothing as user state, so the call cannot be told apart from others in
            ' CancelAsync or in the completed event.
            Me.einzelTitelAsync(einzelTitel1, Nothing)
        End Sub

        Public Overloads Sub einzelTitelAsync(ByVal einzelTitel1 As einzelTitel, ByVal userState As Object)
            ' Creating the callback lazily keeps one delegate instance per client, however many
            ' asynchronous calls are started.
            If (Me.einzelTitelOperationCompleted Is Nothing) Then
                Me.einzelTitelOperationCompleted = AddressOf Me.OneinzelTitelOperationCompleted
            End If
            ' userState comes back unchanged in the completion arguments and is the key
            ' CancelAsync uses to find this call.
            Me.InvokeAsync("einzelTitel", New Object() {einzelTitel1}, Me.einzelTitelOperationCompleted, userState)
        End Sub

        Private Sub OneinzelTitelOperationCompleted(ByVal arg As Object)
            ' Tests the hidden backing field of the event; with no handler attached, the finished
            ' call's results are dropped without being wrapped.
            If (Not (Me.einzelTitelCompletedEvent) Is Nothing) Then
                ' The base class always hands this callback an InvokeCompletedEventArgs, whose
                ' Results, Error, Cancelled and UserState are passed on as they stand.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent einzelTitelCompleted(Me, New einzelTitelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Each element of auftrag1 is written as an einzelTitel item inside an auftrag element.
        ''' The reply is read as a jagged array: one inner array per einzelTitelResponse element,
        ''' each holding that element's retTitel items.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:auftrag", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function auftrag(<System.Xml.Serialization.XmlArrayItemAttribute("einzelTitel", IsNullable:=false), System.Xml.Serialization.XmlArrayAttribute("auftrag", [Namespace]:="http://ola")> ByVal auftrag1() As einzelTitel) As <System.Xml.Serialization.XmlArrayItemAttribute("retTitel", NestingLevel:=1), System.Xml.Serialization.XmlArrayAttribute("auftragResponse", [Namespace]:="http://ola"), System.Xml.Serialization.XmlArrayItemAttribute("einzelTitelResponse", IsNullable:=false)> LieferbarkeitsMeldung()()
            Dim results() As Object = Me.Invoke("auftrag", New Object() {auftrag1})
            ' The outer array follows the order of the einzelTitelResponse elements in the reply.
            Return CType(results(0),LieferbarkeitsMeldung()())
        End Function

        Public Overloads Sub auftragAsync(ByVal auftrag1() As einzelTitel)
            ' Like the single-title form, this overload passes Nothing as user state.
            Me.auftragAsync(auftrag1, Nothing)
        End Sub

        Public Overloads Sub auftragAsync(ByVal auftrag1() As einzelTitel, ByVal userState As Object)
            If (Me.auftragOperationCompleted Is Nothing) Then
                ' Same lazy, one-time creation of the completion callback as for einzelTitel.
                Me.auftragOperationCompleted = AddressOf Me.OnauftragOperationCompleted
            End If
            Me.InvokeAsync("auftrag", New Object() {auftrag1}, Me.auftragOperationCompleted, userState)
        End Sub

        Private Sub OnauftragOperationCompleted(ByVal arg As Object)
            ' Without subscribers the auftrag results are discarded, exactly as for einzelTitel.
            If (Not (Me.auftragCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent auftragCompleted(Me, New auftragCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending call started with the same userState. Its completed event then
        ''' reports Cancelled, and Result throws InvalidOperationException.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal serviceUrl As String) As Boolean
            If ((serviceUrl Is Nothing)  _
                        OrElse (serviceUrl Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for relative or malformed strings instead of returning
            ' False.
            Dim wsUri As System.Uri = New System.Uri(serviceUrl)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' The request item for both operations: a positionsnummer and an artikelnummer, serialized as
    ''' an anonymous type in the service namespace.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18054"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://ola"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class einzelTitel

        Private positionsnummerField As String

        Private artikelnummerField As String

        ''' <summary>
        ''' Nillable: a Nothing positionsnummer is written as an element marked nil, while a Nothing
        ''' artikelnummer is left out of the message.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property positionsnummer() As String
            Get
                Return Me.positionsnummerField
            End Get
            Set
                Me.positionsnummerField = value
            End Set
        End Property

        Public Property artikelnummer() As String
            Get
                Return Me.artikelnummerField
            End Get
            Set
                Me.artikelnummerField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The reply item for one title. It carries the same positionsnummer and artikelnummer fields
    ''' as einzelTitel plus four more, all filled only from the reply.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18054"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ola")>  _
    Public Class LieferbarkeitsMeldung

        Private positionsnummerField As String

        Private artikelnummerField As String

        Private artikelbezeichnungField As String

        Private verlagsnameField As String

        ''' <summary>
        ''' A reference to a Lieferbarkeit object, left Nothing when the reply has no lieferbarkeit
        ''' element.
        ''' </summary>
        Private lieferbarkeitField As Lieferbarkeit

        Private meldetextField As String

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property positionsnummer() As String
            Get
                Return Me.positionsnummerField
            End Get
            Set
                Me.positionsnummerField = value
            End Set
        End Property

        Public Property artikelnummer() As String
            Get
                Return Me.artikelnummerField
            End Get
            Set
                Me.artikelnummerField = value
            End Set
        End Property

        Public Property artikelbezeichnung() As String
            Get
                Return Me.artikelbezeichnungField
            End Get
            Set
                Me.artikelbezeichnungField = value
            End Set
        End Property

        Public Property verlagsname() As String
            Get
                Return Me.verlagsnameField
            End Get
            Set
                Me.verlagsnameField = value
            End Set
        End Property

        Public Property lieferbarkeit() As Lieferbarkeit
            Get
                Return Me.lieferbarkeitField
            End Get
            Set
                Me.lieferbarkeitField = value
            End Set
        End Property

        ''' <summary>
        ''' Nillable like positionsnummer, so a nil element in the reply leaves meldetext as
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property meldetext() As String
            Get
                Return Me.meldetextField
            End Get
            Set
                Me.meldetextField = value
            End Set
        End Property
    End Class

    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Class einzelTitelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend constructor called only by OneinzelTitelOperationCompleted, which passes the
        ''' InvokeCompletedEventArgs values through unchanged.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As LieferbarkeitsMeldung()
            Get
                Me.RaiseExceptionIfNecessary
                ' Rethrow first, then cast: a failed or cancelled call never reaches this cast.
                Return CType(Me.results(0),LieferbarkeitsMeldung())
            End Get
        End Property
    End Class

    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Class auftragCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Returns the same jagged shape as the blocking auftrag call: one inner array for each
        ''' einzelTitelResponse in the reply.
        ''' </summary>
        Public ReadOnly Property Result() As LieferbarkeitsMeldung()()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LieferbarkeitsMeldung()())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The availability state of a LieferbarkeitsMeldung; the reply's meldetext says it in words.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18054"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ola")>  _
    Public Class Lieferbarkeit
    End Class

    ''' <summary>
    ''' Signature required of einzelTitelCompleted handlers; sender is the LieferbarkeitsService
    ''' that ran the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub einzelTitelCompletedEventHandler(ByVal sender As Object, ByVal e As einzelTitelCompletedEventArgs)

    ''' <summary>
    ''' Signature required of auftragCompleted handlers; e.UserState identifies which auftragAsync
    ''' call finished.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub auftragCompletedEventHandler(ByVal sender As Object, ByVal e As auftragCompletedEventArgs)
End Namespace
