' Client proxy for a SOAP catalog service with a single operation, XkatCall, together with the
' XML-serializable classes that make up its request and reply. A caller fills an XkatCallParam,
' which holds an XkatQuery and other optional parts. It then either calls XkatCall, which blocks
' and returns an XkatCallResponse, or XkatCallAsync, whose outcome arrives through the
' XkatCallCompleted event by way of OnXkatCallOperationCompleted. The base SoapHttpClientProtocol
' serializes the request, posts it to Url and deserializes the reply, guided by the XmlSerializer
' attributes on the data classes. Url and UseDefaultCredentials share the
' useDefaultCredentialsSetExplicitly flag, so default credentials switched on automatically for a
' local endpoint are switched off again when the endpoint moves elsewhere. Value-typed members are
' paired with Specified flags, which decide whether their elements are written and record whether
' they were read.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Libri
    
    ''' <summary>
    ''' The XmlInclude entries register SoapParameter, XkatBaseTitel and SoapResult with the
    ''' serializer for this binding. Objects held in slots typed as these bases, or as their
    ''' subclasses reached through them, can then be written and read with an xsi:type marker. Every
    ''' request and reply element is qualified with the service namespace named here, so a mismatch
    ''' with the service makes the reply unreadable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="KatalogSoap", [Namespace]:="http://hahnkamp.de/webservice/wsdl"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapParameter)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatBaseTitel)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapResult))>  _
    Public Class Katalog
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback handed to InvokeAsync. It starts out Nothing, is created on the
        ''' first XkatCallAsync call and is then reused for every later asynchronous call on this
        ''' instance.
        ''' </summary>
        Private XkatCallOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials reflects a deliberate choice. It is False only in
        ''' the state the constructor leaves after switching default credentials on by itself for a
        ''' local endpoint. The Url setter relies on that state to switch them off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from application settings and derives the initial credential policy
        ''' from it.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowing Url setter below. That setter clears credentials only
            ' when the previous base URL was already local, so this assignment mainly stores the
            ' address.
            Me.Url = My.MySettings.Default.LiBraSBiblio_Libri_Katalog
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment runs the shadowing setter, which marks the choice as explicit.
                ' The next line undoes that mark so the setting counts as automatic and can later
                ' be withdrawn by the Url setter.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the current credential setting counts as deliberate, so
                ' later Url changes leave UseDefaultCredentials untouched.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so every change of endpoint can withdraw automatically enabled
        ''' credentials. Shadows does not override. Code that holds the object as
        ''' SoapHttpClientProtocol reaches the base property directly and skips this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False; going through the
                    ' shadowing setter would mark the change as explicit. Nothing turns the
                    ' credentials back on if the address later returns to a local one.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by a caller, True or False, is
        ''' remembered as explicit and protected from the automatic reset in the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised when an XkatCallAsync call finishes, fails or is cancelled. The handler receives
        ''' the outcome, including any error, as event data instead of an exception.
        ''' </summary>
        Public Event XkatCallCompleted As XkatCallCompletedEventHandler
        
        ''' <summary>
        ''' Synchronous call of the service's only operation. Literal use with the bare parameter
        ''' style puts the XkatCallParam element itself directly into the SOAP body. The reply body
        ''' is read as one XkatCallResponse element, and both elements are qualified with the
        ''' service namespace given on the parameter and the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("XkatCall", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function XkatCall(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")> ByVal XkatCallParam As XkatCallParam) As <System.Xml.Serialization.XmlElementAttribute("XkatCallResponse", [Namespace]:="http://hahnkamp.de/webservice/wsdl")> XkatCallResponse
            ' Invoke serializes the parameter, posts it to Url, blocks until the reply arrives and
            ' returns the deserialized return values in order. A SOAP fault or a transport failure
            ' surfaces as an exception from this call.
            Dim results() As Object = Me.Invoke("XkatCall", New Object() {XkatCallParam})
            ' A bare operation with a single result yields the response as the only entry, at
            ' index 0. Service errors reported inside its fields, such as SoapErr or Error, raise
            ' nothing here and must be checked by the caller.
            Return CType(results(0),XkatCallResponse)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state. The outcome still arrives
        ''' through XkatCallCompleted.
        ''' </summary>
        Public Overloads Sub XkatCallAsync(ByVal XkatCallParam As XkatCallParam)
            Me.XkatCallAsync(XkatCallParam, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call and returns at once. The userState object comes back unchanged in the
        ''' completion arguments and is the token CancelAsync uses to identify this call.
        ''' </summary>
        Public Overloads Sub XkatCallAsync(ByVal XkatCallParam As XkatCallParam, ByVal userState As Object)
            If (Me.XkatCallOperationCompleted Is Nothing) Then
                Me.XkatCallOperationCompleted = AddressOf Me.OnXkatCallOperationCompleted
            End If
            ' The operation name string must match the method that carries the SoapDocumentMethod
            ' attribute, because the base class looks up the serialization details by that name.
            ' On completion the base class calls the delegate with an InvokeCompletedEventArgs
            ' describing the outcome.
            Me.InvokeAsync("XkatCall", New Object() {XkatCallParam}, Me.XkatCallOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges the base class completion callback to the public event. The argument carries the
        ''' results array, any error, the cancellation flag and the caller's state.
        ''' </summary>
        Private Sub OnXkatCallOperationCompleted(ByVal arg As Object)
            ' XkatCallCompletedEvent is the hidden backing delegate of the event. When nobody is
            ' subscribed, the outcome, including any error, is dropped without notice.
            If (Not (Me.XkatCallCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw results array on together with the error, the cancellation flag
                ' and the user state. An exception from the call travels in the Error argument and
                ' is not thrown here.
                RaiseEvent XkatCallCompleted(Me, New XkatCallCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Asks the base class to abandon the pending asynchronous call that was started with the
        ''' same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null or empty addresses count as remote, so they never trigger the credential logic
            ' and never reach the URI parser.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other text that is not an absolute URI, such as a relative path, makes the Uri
            ' constructor throw. The exception passes up to whichever constructor or setter called
            ' this method.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request body of XkatCall, extending SoapParameter. Every part is optional in the XML: a
    ''' reference-typed property left as Nothing produces no element. A single XkatQuery type
    ''' describes the query both here and in the reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatCallParam
        Inherits SoapParameter
        
        ''' <summary>
        ''' Query sent with the call. XkatCallResponse.Qry uses the same type for what the service
        ''' reports back.
        ''' </summary>
        Private qryField As XkatQuery
        
        ''' <summary>
        ''' Typed by the XkatGetData base. The reply's data entries are XkatDocumentData, which
        ''' derives from it through XkatBaseData.
        ''' </summary>
        Private dataField() As XkatGetData
        
        Private idxField As XkatGetIndex
        
        ''' <summary>
        ''' Plain integers with no Specified flag. Both an empty array and Nothing produce no Close
        ''' element, and each entry becomes its own Close element.
        ''' </summary>
        Private closeField() As Integer
        
        ''' <summary>
        ''' A single text value in the request, whereas the reply returns Meta as an array of
        ''' XkatBaseMeta records.
        ''' </summary>
        Private metaField As String
        
        ''' <summary>
        ''' Sent as plain strings, while the reply returns Stamm as XkatStammDocument records with
        ''' Kat, Name and Stamm parts.
        ''' </summary>
        Private stammField() As String
        
        Public Property Qry() As XkatQuery
            Get
                Return Me.qryField
            End Get
            Set
                Me.qryField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Without this attribute the array would be nested inside one wrapper element. With it,
        ''' each entry is serialized directly as a sibling Data element, and the same applies to
        ''' Close and Stamm below.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Data")>  _
        Public Property Data() As XkatGetData()
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
            End Set
        End Property
        
        Public Property Idx() As XkatGetIndex
            Get
                Return Me.idxField
            End Get
            Set
                Me.idxField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Close")>  _
        Public Property Close() As Integer()
            Get
                Return Me.closeField
            End Get
            Set
                Me.closeField = value
            End Set
        End Property
        
        Public Property Meta() As String
            Get
                Return Me.metaField
            End Get
            Set
                Me.metaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Stamm")>  _
        Public Property Stamm() As String()
            Get
                Return Me.stammField
            End Get
            Set
                Me.stammField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Query description used both in the request and in the reply. Handle, Statistics, Count,
    ''' Total, Used and Error are value types, and each has a matching Specified flag. The
    ''' serializer writes such an element only when its flag is True and sets the flag when it reads
    ''' the element, which is the only way to tell an absent value from zero or False. Query holds
    ''' further XkatQuery objects, so queries nest as a tree.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatQuery
        
        ''' <summary>
        ''' The children form a tree, and the serializer writes every reachable child inline as a
        ''' Query element inside its parent.
        ''' </summary>
        Private queryField() As XkatQuery
        
        Private katField As String
        
        ''' <summary>
        ''' Example: setting Handle to 7 while HandleSpecified stays False sends no Handle element
        ''' at all; 7 is written only once HandleSpecified is True.
        ''' </summary>
        Private handleField As Integer
        
        Private handleFieldSpecified As Boolean
        
        Private statisticsField As Boolean
        
        Private statisticsFieldSpecified As Boolean
        
        Private statementField As String
        
        Private fieldsField() As String
        
        Private combineField As String
        
        Private matchField As String
        
        Private selectField As String
        
        Private searchField As String
        
        Private valuesField() As String
        
        Private lookupsField() As String
        
        Private rangeField As String
        
        Private countField As Integer
        
        Private countFieldSpecified As Boolean
        
        Private totalField As Integer
        
        Private totalFieldSpecified As Boolean
        
        Private usedField As Boolean
        
        Private usedFieldSpecified As Boolean
        
        Private errorField As Integer
        
        Private errorFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute("Query")>  _
        Public Property Query() As XkatQuery()
            Get
                Return Me.queryField
            End Get
            Set
                Me.queryField = value
            End Set
        End Property
        
        Public Property Kat() As String
            Get
                Return Me.katField
            End Get
            Set
                Me.katField = value
            End Set
        End Property
        
        Public Property Handle() As Integer
            Get
                Return Me.handleField
            End Get
            Set
                Me.handleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with Handle
        ''' purely through the name pattern of property name plus Specified, so renaming either side
        ''' breaks the pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HandleSpecified() As Boolean
            Get
                Return Me.handleFieldSpecified
            End Get
            Set
                Me.handleFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' A False value here is sent only when StatisticsSpecified is True; otherwise the element
        ''' is left out entirely.
        ''' </summary>
        Public Property Statistics() As Boolean
            Get
                Return Me.statisticsField
            End Get
            Set
                Me.statisticsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StatisticsSpecified() As Boolean
            Get
                Return Me.statisticsFieldSpecified
            End Get
            Set
                Me.statisticsFieldSpecified = value
            End Set
        End Property
        
        Public Property Statement() As String
            Get
                Return Me.statementField
            End Get
            Set
                Me.statementField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each entry is written as its own Fields element, and Values and Lookups below follow the
        ''' same pattern with their own element names.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Fields")>  _
        Public Property Fields() As String()
            Get
                Return Me.fieldsField
            End Get
            Set
                Me.fieldsField = value
            End Set
        End Property
        
        Public Property Combine() As String
            Get
                Return Me.combineField
            End Get
            Set
                Me.combineField = value
            End Set
        End Property
        
        Public Property Match() As String
            Get
                Return Me.matchField
            End Get
            Set
                Me.matchField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Square brackets escape the Visual Basic keyword; the XML element is still named Select.
        ''' </summary>
        Public Property [Select]() As String
            Get
                Return Me.selectField
            End Get
            Set
                Me.selectField = value
            End Set
        End Property
        
        Public Property Search() As String
            Get
                Return Me.searchField
            End Get
            Set
                Me.searchField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Values")>  _
        Public Property Values() As String()
            Get
                Return Me.valuesField
            End Get
            Set
                Me.valuesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Lookups")>  _
        Public Property Lookups() As String()
            Get
                Return Me.lookupsField
            End Get
            Set
                Me.lookupsField = value
            End Set
        End Property
        
        Public Property Range() As String
            Get
                Return Me.rangeField
            End Get
            Set
                Me.rangeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Count and Total, like Used and Error below, can arrive in a reply. Check CountSpecified
        ''' or TotalSpecified before treating a zero as reported.
        ''' </summary>
        Public Property Count() As Integer
            Get
                Return Me.countField
            End Get
            Set
                Me.countField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CountSpecified() As Boolean
            Get
                Return Me.countFieldSpecified
            End Get
            Set
                Me.countFieldSpecified = value
            End Set
        End Property
        
        Public Property Total() As Integer
            Get
                Return Me.totalField
            End Get
            Set
                Me.totalField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalSpecified() As Boolean
            Get
                Return Me.totalFieldSpecified
            End Get
            Set
                Me.totalFieldSpecified = value
            End Set
        End Property
        
        Public Property Used() As Boolean
            Get
                Return Me.usedField
            End Get
            Set
                Me.usedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property UsedSpecified() As Boolean
            Get
                Return Me.usedFieldSpecified
            End Get
            Set
                Me.usedFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Brackets escape the keyword; the element name is Error. This query-level code is
        ''' separate from XkatCallResponse.Error, SoapResult.SoapErr and XkatBaseData.Error, and one
        ''' reply can carry all of them.
        ''' </summary>
        Public Property [Error]() As Integer
            Get
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ErrorSpecified() As Boolean
            Get
                Return Me.errorFieldSpecified
            End Get
            Set
                Me.errorFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Key and value text pair, held by XkatTitel.param. The lower-case property names become the
    ''' element names key and value, and XML names are case-sensitive.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class LibriParameter
        
        Private keyField As String
        
        Private valueField As String
        
        Public Property key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Inside this setter the bare name value refers to the implicit setter argument, not to
        ''' the property itself.
        ''' </summary>
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One record of the reply's Stamm array, made of three strings. Each string is Nothing when
    ''' its element is missing from the reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatStammDocument
        
        Private katField As String
        
        Private nameField As String
        
        Private stammField As String
        
        Public Property Kat() As String
            Get
                Return Me.katField
            End Get
            Set
                Me.katField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Stamm() As String
            Get
                Return Me.stammField
            End Get
            Set
                Me.stammField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Entry of XkatBaseMeta.SortField: an Id, a Display text and two optional Boolean switches
    ''' whose Specified flags show whether the reply contained them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatSortField
        
        Private idField As String
        
        Private displayField As String
        
        Private ignoreField As Boolean
        
        Private ignoreFieldSpecified As Boolean
        
        Private reverseField As Boolean
        
        Private reverseFieldSpecified As Boolean
        
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Display() As String
            Get
                Return Me.displayField
            End Get
            Set
                Me.displayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Read Ignore together with IgnoreSpecified: a False flag means the element was absent,
        ''' and the value then keeps its default of False. Reverse and ReverseSpecified pair the
        ''' same way.
        ''' </summary>
        Public Property Ignore() As Boolean
            Get
                Return Me.ignoreField
            End Get
            Set
                Me.ignoreField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IgnoreSpecified() As Boolean
            Get
                Return Me.ignoreFieldSpecified
            End Get
            Set
                Me.ignoreFieldSpecified = value
            End Set
        End Property
        
        Public Property Reverse() As Boolean
            Get
                Return Me.reverseField
            End Get
            Set
                Me.reverseField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReverseSpecified() As Boolean
            Get
                Return Me.reverseFieldSpecified
            End Get
            Set
                Me.reverseFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Descriptive record of the reply's Meta array, made of a Name, a Display text, a DrvVer
    ''' string and a list of sort fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatBaseMeta
        
        Private nameField As String
        
        Private displayField As String
        
        Private drvVerField As String
        
        Private sortFieldField() As XkatSortField
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Display() As String
            Get
                Return Me.displayField
            End Get
            Set
                Me.displayField = value
            End Set
        End Property
        
        Public Property DrvVer() As String
            Get
                Return Me.drvVerField
            End Get
            Set
                Me.drvVerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each entry comes from its own SortField element in the reply, in document order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SortField")>  _
        Public Property SortField() As XkatSortField()
            Get
                Return Me.sortFieldField
            End Get
            Set
                Me.sortFieldField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Common reply data: session and version text, the numbers SoapIid and SoapErr with their
    ''' Specified flags, plus error message and exception text. These arrive as ordinary data, so a
    ''' failure reported here does not make Invoke throw; the caller decides from SoapErrSpecified,
    ''' SoapErr and SoapErrMsg. The XmlInclude lets a slot typed SoapResult hold an
    ''' XkatCallResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatCallResponse))>  _
    Public Class SoapResult
        
        Private soapSessionField As String
        
        Private soapVersionField As String
        
        Private soapIidField As Integer
        
        Private soapIidFieldSpecified As Boolean
        
        Private soapErrField As Integer
        
        Private soapErrFieldSpecified As Boolean
        
        Private soapErrMsgField As String
        
        Private soapExceptionField As String
        
        Public Property SoapSession() As String
            Get
                Return Me.soapSessionField
            End Get
            Set
                Me.soapSessionField = value
            End Set
        End Property
        
        Public Property SoapVersion() As String
            Get
                Return Me.soapVersionField
            End Get
            Set
                Me.soapVersionField = value
            End Set
        End Property
        
        Public Property SoapIid() As Integer
            Get
                Return Me.soapIidField
            End Get
            Set
                Me.soapIidField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SoapIidSpecified() As Boolean
            Get
                Return Me.soapIidFieldSpecified
            End Get
            Set
                Me.soapIidFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' SoapErr is only meaningful when SoapErrSpecified is True. An absent element leaves it at
        ''' 0, which by value alone looks the same as a reported 0.
        ''' </summary>
        Public Property SoapErr() As Integer
            Get
                Return Me.soapErrField
            End Get
            Set
                Me.soapErrField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SoapErrSpecified() As Boolean
            Get
                Return Me.soapErrFieldSpecified
            End Get
            Set
                Me.soapErrFieldSpecified = value
            End Set
        End Property
        
        Public Property SoapErrMsg() As String
            Get
                Return Me.soapErrMsgField
            End Get
            Set
                Me.soapErrMsgField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Exception text delivered as a plain string. It is never turned into a .NET exception
        ''' here.
        ''' </summary>
        Public Property SoapException() As String
            Get
                Return Me.soapExceptionField
            End Get
            Set
                Me.soapExceptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply to XkatCall, extending SoapResult with a query, data records, an index, meta records,
    ''' stamm records and an operation-level error code. The Data, Meta and Stamm arrays map to
    ''' repeated sibling elements without a wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatCallResponse
        Inherits SoapResult
        
        Private qryField As XkatQuery
        
        Private dataField() As XkatDocumentData
        
        Private idxField As XkatIndex
        
        Private metaField() As XkatBaseMeta
        
        Private stammField() As XkatStammDocument
        
        Private errorField As Integer
        
        Private errorFieldSpecified As Boolean
        
        Public Property Qry() As XkatQuery
            Get
                Return Me.qryField
            End Get
            Set
                Me.qryField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Data")>  _
        Public Property Data() As XkatDocumentData()
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
            End Set
        End Property
        
        Public Property Idx() As XkatIndex
            Get
                Return Me.idxField
            End Get
            Set
                Me.idxField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Meta")>  _
        Public Property Meta() As XkatBaseMeta()
            Get
                Return Me.metaField
            End Get
            Set
                Me.metaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Stamm")>  _
        Public Property Stamm() As XkatStammDocument()
            Get
                Return Me.stammField
            End Get
            Set
                Me.stammField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This response-level Error is independent of the inherited SoapErr, so a complete error
        ''' check looks at both, each gated by its Specified flag.
        ''' </summary>
        Public Property [Error]() As Integer
            Get
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ErrorSpecified() As Boolean
            Get
                Return Me.errorFieldSpecified
            End Get
            Set
                Me.errorFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Data record of the reply. It inherits Onix, Error and Lookup from XkatBaseData and adds two
    ''' title lists of different shapes. Titel holds XkatDocumentTitel entries with text parts,
    ''' while TitelData holds XkatTitel entries whose extra parts are untyped objects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatDocumentData
        Inherits XkatBaseData
        
        Private titelField() As XkatDocumentTitel
        
        Private titelDataField() As XkatTitel
        
        <System.Xml.Serialization.XmlElementAttribute("Titel")>  _
        Public Property Titel() As XkatDocumentTitel()
            Get
                Return Me.titelField
            End Get
            Set
                Me.titelField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("TitelData")>  _
        Public Property TitelData() As XkatTitel()
            Get
                Return Me.titelDataField
            End Get
            Set
                Me.titelDataField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Title variant whose Hersteller, Annotationen and Empfehlungen parts are plain strings. The
    ''' corresponding members on XkatTitel have lower-case names, so they read different elements,
    ''' because XML names are case-sensitive.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatDocumentTitel
        Inherits XkatBaseTitel
        
        Private herstellerField As String
        
        Private annotationenField As String
        
        Private empfehlungenField As String
        
        Public Property Hersteller() As String
            Get
                Return Me.herstellerField
            End Get
            Set
                Me.herstellerField = value
            End Set
        End Property
        
        Public Property Annotationen() As String
            Get
                Return Me.annotationenField
            End Get
            Set
                Me.annotationenField = value
            End Set
        End Property
        
        Public Property Empfehlungen() As String
            Get
                Return Me.empfehlungenField
            End Get
            Set
                Me.empfehlungenField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Fields shared by both title variants. The two XmlInclude entries let a slot typed
    ''' XkatBaseTitel carry either subclass, identified by xsi:type in the XML. A further subclass
    ''' needs its own include before it can be serialized through the base.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatDocumentTitel)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatTitel))>  _
    Public Class XkatBaseTitel
        
        Private idField As String
        
        Private katField As String
        
        Private viewField As String
        
        Private webViewField As String
        
        Private infoField As XkatInfo
        
        Private titelLinksField As LibriLink
        
        Private herstellerLinksField As LibriLink
        
        Private annoTypenField() As XkatAnnoInfo
        
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Kat() As String
            Get
                Return Me.katField
            End Get
            Set
                Me.katField = value
            End Set
        End Property
        
        Public Property View() As String
            Get
                Return Me.viewField
            End Get
            Set
                Me.viewField = value
            End Set
        End Property
        
        Public Property WebView() As String
            Get
                Return Me.webViewField
            End Get
            Set
                Me.webViewField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A single nested XkatInfo record, left as Nothing when the reply omits it.
        ''' </summary>
        Public Property Info() As XkatInfo
            Get
                Return Me.infoField
            End Get
            Set
                Me.infoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' TitelLinks and HerstellerLinks are each one LibriLink, and each LibriLink may hold
        ''' several ref entries.
        ''' </summary>
        Public Property TitelLinks() As LibriLink
            Get
                Return Me.titelLinksField
            End Get
            Set
                Me.titelLinksField = value
            End Set
        End Property
        
        Public Property HerstellerLinks() As LibriLink
            Get
                Return Me.herstellerLinksField
            End Get
            Set
                Me.herstellerLinksField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Repeated AnnoTypen elements, each read into one XkatAnnoInfo with AnnoTyp, Format and
        ''' Hash strings.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("AnnoTypen")>  _
        Public Property AnnoTypen() As XkatAnnoInfo()
            Get
                Return Me.annoTypenField
            End Get
            Set
                Me.annoTypenField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Flat record attached to a title. Plu and Best are the only integers, and each has a
    ''' Specified flag; every other member is a string that is Nothing when its element is absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatInfo
        
        Private flagField As String
        
        Private pluField As Integer
        
        Private pluFieldSpecified As Boolean
        
        Private pluCField As String
        
        Private vlgField As String
        
        Private textField As String
        
        Private wgrField As String
        
        Private einbField As String
        
        Private msField As String
        
        Private bestField As Integer
        
        Private bestFieldSpecified As Boolean
        
        Private ortField As String
        
        Private statusField As String
        
        Private filField As String
        
        Private relField As String
        
        Public Property Flag() As String
            Get
                Return Me.flagField
            End Get
            Set
                Me.flagField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Example: a reply without Plu leaves Plu at 0 with PluSpecified False, while a reply
        ''' containing 0 gives 0 with PluSpecified True. PluC is a separate string element and is
        ''' not computed from Plu.
        ''' </summary>
        Public Property Plu() As Integer
            Get
                Return Me.pluField
            End Get
            Set
                Me.pluField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PluSpecified() As Boolean
            Get
                Return Me.pluFieldSpecified
            End Get
            Set
                Me.pluFieldSpecified = value
            End Set
        End Property
        
        Public Property PluC() As String
            Get
                Return Me.pluCField
            End Get
            Set
                Me.pluCField = value
            End Set
        End Property
        
        Public Property Vlg() As String
            Get
                Return Me.vlgField
            End Get
            Set
                Me.vlgField = value
            End Set
        End Property
        
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
        
        Public Property Wgr() As String
            Get
                Return Me.wgrField
            End Get
            Set
                Me.wgrField = value
            End Set
        End Property
        
        Public Property Einb() As String
            Get
                Return Me.einbField
            End Get
            Set
                Me.einbField = value
            End Set
        End Property
        
        Public Property Ms() As String
            Get
                Return Me.msField
            End Get
            Set
                Me.msField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Best follows the same rule: check BestSpecified before using its value.
        ''' </summary>
        Public Property Best() As Integer
            Get
                Return Me.bestField
            End Get
            Set
                Me.bestField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BestSpecified() As Boolean
            Get
                Return Me.bestFieldSpecified
            End Get
            Set
                Me.bestFieldSpecified = value
            End Set
        End Property
        
        Public Property Ort() As String
            Get
                Return Me.ortField
            End Get
            Set
                Me.ortField = value
            End Set
        End Property
        
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property Fil() As String
            Get
                Return Me.filField
            End Get
            Set
                Me.filField = value
            End Set
        End Property
        
        Public Property Rel() As String
            Get
                Return Me.relField
            End Get
            Set
                Me.relField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Link group with typ, linkid and display text, plus a list of LibriLinkRef entries written as
    ''' repeated ref elements. The lower-case property names are used verbatim as element names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class LibriLink
        
        Private typField As String
        
        Private linkidField As String
        
        Private displayField As String
        
        Private refField() As LibriLinkRef
        
        Public Property typ() As String
            Get
                Return Me.typField
            End Get
            Set
                Me.typField = value
            End Set
        End Property
        
        Public Property linkid() As String
            Get
                Return Me.linkidField
            End Get
            Set
                Me.linkidField = value
            End Set
        End Property
        
        Public Property display() As String
            Get
                Return Me.displayField
            End Get
            Set
                Me.displayField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ref")>  _
        Public Property ref() As LibriLinkRef()
            Get
                Return Me.refField
            End Get
            Set
                Me.refField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A single entry inside LibriLink.ref, made of a typ string and a ref string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class LibriLinkRef
        
        Private typField As String
        
        Private refField As String
        
        Public Property typ() As String
            Get
                Return Me.typField
            End Get
            Set
                Me.typField = value
            End Set
        End Property
        
        Public Property ref() As String
            Get
                Return Me.refField
            End Get
            Set
                Me.refField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Three strings read from the AnnoTyp, Format and Hash elements. Hash is carried as text and
    ''' nothing here checks it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatAnnoInfo
        
        Private annoTypField As String
        
        Private formatField As String
        
        Private hashField As String
        
        Public Property AnnoTyp() As String
            Get
                Return Me.annoTypField
            End Get
            Set
                Me.annoTypField = value
            End Set
        End Property
        
        Public Property Format() As String
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
            End Set
        End Property
        
        Public Property Hash() As String
            Get
                Return Me.hashField
            End Get
            Set
                Me.hashField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Second title variant. Besides the ViewType text and a LibriParameter, its five lower-case
    ''' members are typed Object, so the serializer picks their runtime type from the XML it meets.
    ''' Code that reads them must test the type before casting.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatTitel
        Inherits XkatBaseTitel
        
        Private viewTypeField As String
        
        Private herstellerField As Object
        
        Private annotationenField As Object
        
        Private productField As Object
        
        Private markierungenField As Object
        
        Private empfehlungenField As Object
        
        Private paramField As LibriParameter
        
        Public Property ViewType() As String
            Get
                Return Me.viewTypeField
            End Get
            Set
                Me.viewTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because the declared type is Object, assigning an instance of a type the serializer has
        ''' not been told about makes serialization fail. The same holds for the four Object
        ''' properties that follow.
        ''' </summary>
        Public Property hersteller() As Object
            Get
                Return Me.herstellerField
            End Get
            Set
                Me.herstellerField = value
            End Set
        End Property
        
        Public Property annotationen() As Object
            Get
                Return Me.annotationenField
            End Get
            Set
                Me.annotationenField = value
            End Set
        End Property
        
        Public Property product() As Object
            Get
                Return Me.productField
            End Get
            Set
                Me.productField = value
            End Set
        End Property
        
        Public Property markierungen() As Object
            Get
                Return Me.markierungenField
            End Get
            Set
                Me.markierungenField = value
            End Set
        End Property
        
        Public Property empfehlungen() As Object
            Get
                Return Me.empfehlungenField
            End Get
            Set
                Me.empfehlungenField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A single key and value pair rather than a list; a reply with several param elements
        ''' cannot be held in full here.
        ''' </summary>
        Public Property param() As LibriParameter
            Get
                Return Me.paramField
            End Get
            Set
                Me.paramField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Middle level of the data hierarchy. It extends XkatGetData, the type used for request data,
    ''' with Onix text, an optional error code and a repeated Lookup list. XkatDocumentData derives
    ''' from it, and the XmlInclude lets a slot typed XkatBaseData hold that subclass.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatDocumentData))>  _
    Public Class XkatBaseData
        Inherits XkatGetData
        
        Private onixField As String
        
        Private errorField As Integer
        
        Private errorFieldSpecified As Boolean
        
        Private lookupField() As String
        
        Public Property Onix() As String
            Get
                Return Me.onixField
            End Get
            Set
                Me.onixField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Per-record error code, separate from the query and response codes; it is valid only when
        ''' ErrorSpecified is True.
        ''' </summary>
        Public Property [Error]() As Integer
            Get
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ErrorSpecified() As Boolean
            Get
                Return Me.errorFieldSpecified
            End Get
            Set
                Me.errorFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each entry comes from a Lookup element, singular, which is a different element name from
        ''' the Lookups list on XkatQuery.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Lookup")>  _
        Public Property Lookup() As String()
            Get
                Return Me.lookupField
            End Get
            Set
                Me.lookupField = value
            End Set
        End Property
    End Class
    
End Namespace
