' Defines the message shapes exchanged with a SOAP service through XmlSerializer, plus the
' completion types for an asynchronous XkatCall. XkatGetIndex and XkatGetData carry request values
' such as a Handle, From and Count, and search or view strings. XkatIndex extends XkatGetIndex
' with Total, Pos, Error and a list of XkatIndexLine entries, so a response also carries every
' request field. SoapParameter groups session, login and command values. Each Integer or Boolean
' property has a companion Specified flag that decides whether its element is written and records
' whether it was read.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports LiBraSBiblio.Libri
Imports System.Xml.Serialization

Namespace Libri
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these accessors, DesignerCategory("code")
    ''' opens the class in the code view, and XmlType binds it to the service schema namespace; the
    ''' same attribute set recurs on each data class below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatIndex
        Inherits LiBraSBiblio.Libri.XkatGetIndex
        
        ''' <summary>
        ''' Holds 0 both when the service sent 0 and when it sent nothing, so read it together with
        ''' totalFieldSpecified.
        ''' </summary>
        Private totalField As Integer
        
        ''' <summary>
        ''' XmlSerializer sets this True only when a Total element was actually present in the
        ''' response.
        ''' </summary>
        Private totalFieldSpecified As Boolean
        
        Private posField As Integer
        
        Private posFieldSpecified As Boolean
        
        ''' <summary>
        ''' Stays Nothing unless Data is assigned or the response holds Data elements, so callers
        ''' should check before indexing.
        ''' </summary>
        Private dataField() As XkatIndexLine
        
        Private errorField As Integer
        
        Private errorFieldSpecified As Boolean
        
        ''' <summary>
        ''' Setting Total does not touch TotalSpecified; for example, Total = 25 with TotalSpecified
        ''' still False writes no Total element at all.
        ''' </summary>
        Public Property Total() As Integer
            Get
                Return Me.totalField
            End Get
            Set
                Me.totalField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML itself; the serializer pairs it with Total
        ''' purely by the name pattern NameSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalSpecified() As Boolean
            Get
                Return Me.totalFieldSpecified
            End Get
            Set
                Me.totalFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Pos follows the same rule as Total: it is written only when PosSpecified is True.
        ''' </summary>
        Public Property Pos() As Integer
            Get
                Return Me.posField
            End Get
            Set
                Me.posField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PosSpecified() As Boolean
            Get
                Return Me.posFieldSpecified
            End Get
            Set
                Me.posFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlElement("Data") writes each array item as its own Data element, with no wrapping
        ''' element around the list; a Nothing array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Data")>  _
        Public Property Data() As XkatIndexLine()
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Bracketed because Error is a reserved word in Visual Basic; the XML element is still
        ''' named Error.
        ''' </summary>
        Public Property [Error]() As Integer
            Get
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Distinguishes an Error element carrying 0 from no Error element at all, which the bare
        ''' Error value cannot.
        ''' </summary>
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
    ''' XmlInclude(XkatIndex) lets the serializer accept an XkatIndex wherever an XkatGetIndex is
    ''' declared, marking it with an xsi:type attribute.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatIndex))>  _
    Public Class XkatGetIndex
        
        ''' <summary>
        ''' Value types cannot be Nothing, so this Integer gets the handleFieldSpecified flag to
        ''' make its element optional.
        ''' </summary>
        Private handleField As Integer
        
        Private handleFieldSpecified As Boolean
        
        ''' <summary>
        ''' String fields carry no Specified flag: a Nothing value simply omits its element, and an
        ''' empty string writes an empty one.
        ''' </summary>
        Private katField As String
        
        Private nameField As String
        
        Private fromField As Integer
        
        Private fromFieldSpecified As Boolean
        
        Private countField As Integer
        
        Private countFieldSpecified As Boolean
        
        Private searchField As String
        
        ''' <summary>
        ''' A non-zero Handle is still dropped from the message unless HandleSpecified is also set
        ''' to True.
        ''' </summary>
        Public Property Handle() As Integer
            Get
                Return Me.handleField
            End Get
            Set
                Me.handleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HandleSpecified() As Boolean
            Get
                Return Me.handleFieldSpecified
            End Get
            Set
                Me.handleFieldSpecified = value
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
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' From and Count are stored independently; no check here keeps them non-negative or
        ''' consistent with each other.
        ''' </summary>
        Public Property From() As Integer
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FromSpecified() As Boolean
            Get
                Return Me.fromFieldSpecified
            End Get
            Set
                Me.fromFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Count, like From, is written only when its Specified flag is True.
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
        
        ''' <summary>
        ''' Sent as given; this class neither trims nor escapes the text beyond what XML
        ''' serialization does.
        ''' </summary>
        Public Property Search() As String
            Get
                Return Me.searchField
            End Get
            Set
                Me.searchField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One entry of XkatIndex.Data, with three optional strings and an optional Count.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl")>  _
    Public Class XkatIndexLine
        
        Private keyField As String
        
        Private valueField As String
        
        Private sortField As String
        
        ''' <summary>
        ''' Only meaningful when countFieldSpecified is True, since an absent element also leaves 0
        ''' here.
        ''' </summary>
        Private countField As Integer
        
        Private countFieldSpecified As Boolean
        
        Public Property Key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property Sort() As String
            Get
                Return Me.sortField
            End Get
            Set
                Me.sortField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Count is emitted only alongside CountSpecified = True, as with the other Integer
        ''' properties.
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
    End Class
    
    ''' <summary>
    ''' XmlInclude(XkatCallParam) lets the serializer accept XkatCallParam instances wherever a
    ''' SoapParameter is declared.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatCallParam))>  _
    Public Class SoapParameter
        
        ''' <summary>
        ''' Plain string state; nothing here creates or checks a session value, it only carries what
        ''' the caller sets.
        ''' </summary>
        Private soapSessionField As String
        
        Private soapIidField As Integer
        
        Private soapIidFieldSpecified As Boolean
        
        Private soapVersionField As String
        
        Private soapCmdField As String
        
        ''' <summary>
        ''' Separate from soapIidField: the two are serialized as different elements, SoapIid and
        ''' SoappIid, each with its own Specified flag.
        ''' </summary>
        Private soappIidField As Integer
        
        Private soappIidFieldSpecified As Boolean
        
        Private soapLoginField As String
        
        ''' <summary>
        ''' Stored and serialized exactly as set, with no transformation in this class.
        ''' </summary>
        Private soapPwdField As String
        
        Private soapUserInfoField As String
        
        Private soapInfoField As String
        
        ''' <summary>
        ''' With its Specified flag this gives three states: element absent, explicit false, or
        ''' explicit true.
        ''' </summary>
        Private soapLogoutField As Boolean
        
        Private soapLogoutFieldSpecified As Boolean
        
        Public Property SoapSession() As String
            Get
                Return Me.soapSessionField
            End Get
            Set
                Me.soapSessionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' SoapIid is written only when SoapIidSpecified is True, so 0 can be sent only by setting
        ''' that flag.
        ''' </summary>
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
        
        Public Property SoapVersion() As String
            Get
                Return Me.soapVersionField
            End Get
            Set
                Me.soapVersionField = value
            End Set
        End Property
        
        Public Property SoapCmd() As String
            Get
                Return Me.soapCmdField
            End Get
            Set
                Me.soapCmdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Independent of SoapIid; setting one never sets the other or its flag.
        ''' </summary>
        Public Property SoappIid() As Integer
            Get
                Return Me.soappIidField
            End Get
            Set
                Me.soappIidField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SoappIidSpecified() As Boolean
            Get
                Return Me.soappIidFieldSpecified
            End Get
            Set
                Me.soappIidFieldSpecified = value
            End Set
        End Property
        
        Public Property SoapLogin() As String
            Get
                Return Me.soapLoginField
            End Get
            Set
                Me.soapLoginField = value
            End Set
        End Property
        
        Public Property SoapPwd() As String
            Get
                Return Me.soapPwdField
            End Get
            Set
                Me.soapPwdField = value
            End Set
        End Property
        
        Public Property SoapUserInfo() As String
            Get
                Return Me.soapUserInfoField
            End Get
            Set
                Me.soapUserInfoField = value
            End Set
        End Property
        
        Public Property SoapInfo() As String
            Get
                Return Me.soapInfoField
            End Get
            Set
                Me.soapInfoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting SoapLogout = False with SoapLogoutSpecified True sends an explicit false, while
        ''' leaving the flag False omits the element entirely.
        ''' </summary>
        Public Property SoapLogout() As Boolean
            Get
                Return Me.soapLogoutField
            End Get
            Set
                Me.soapLogoutField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SoapLogoutSpecified() As Boolean
            Get
                Return Me.soapLogoutFieldSpecified
            End Get
            Set
                Me.soapLogoutFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace

Namespace Libri
    
    ''' <summary>
    ''' Signature for handlers of the XkatCall completion event; sender is the object raising it, e
    ''' carries the outcome.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub XkatCallCompletedEventHandler(ByVal sender As Object, ByVal e As XkatCallCompletedEventArgs)
    
    ''' <summary>
    ''' Wraps the outcome of an asynchronous XkatCall, holding the raw results next to the error,
    ''' cancellation and user-state values kept by the base class.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class XkatCallCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw result array of the asynchronous call; the response is expected at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these; exception, cancelled and userState
        ''' go to the base class, which Result consults first.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws an InvalidOperationException when the call was
        ''' cancelled and a TargetInvocationException wrapping Error when it failed, so the cast
        ''' below runs only for completed calls.
        ''' </summary>
        Public ReadOnly Property Result() As XkatCallResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Reads only the first element; an empty array raises IndexOutOfRangeException and
                ' a wrongly typed element raises InvalidCastException.
                Return CType(Me.results(0),XkatCallResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' XmlInclude for XkatDocumentData and XkatBaseData lets either be accepted where an
    ''' XkatGetData is declared, each tagged with its xsi:type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://hahnkamp.de/webservice/wsdl"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatDocumentData)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XkatBaseData))>  _
    Public Class XkatGetData
        
        Private handleField As Integer
        
        Private handleFieldSpecified As Boolean
        
        ''' <summary>
        ''' ViewType, View and WebView are optional strings: each is omitted when Nothing and
        ''' carries no Specified flag.
        ''' </summary>
        Private viewTypeField As String
        
        Private viewField As String
        
        Private fromField As Integer
        
        Private fromFieldSpecified As Boolean
        
        Private countField As Integer
        
        Private countFieldSpecified As Boolean
        
        Private webViewField As String
        
        ''' <summary>
        ''' As in XkatGetIndex, the Handle element is written only when HandleSpecified is True.
        ''' </summary>
        Public Property Handle() As Integer
            Get
                Return Me.handleField
            End Get
            Set
                Me.handleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HandleSpecified() As Boolean
            Get
                Return Me.handleFieldSpecified
            End Get
            Set
                Me.handleFieldSpecified = value
            End Set
        End Property
        
        Public Property ViewType() As String
            Get
                Return Me.viewTypeField
            End Get
            Set
                Me.viewTypeField = value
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
        
        ''' <summary>
        ''' From and Count here follow the same optional-element rule, each needing its own
        ''' Specified flag set to appear in the request.
        ''' </summary>
        Public Property From() As Integer
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FromSpecified() As Boolean
            Get
                Return Me.fromFieldSpecified
            End Get
            Set
                Me.fromFieldSpecified = value
            End Set
        End Property
        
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
        
        ''' <summary>
        ''' Sent independently of View and ViewType; nothing here ties the three strings together.
        ''' </summary>
        Public Property WebView() As String
            Get
                Return Me.webViewField
            End Get
            Set
                Me.webViewField = value
            End Set
        End Property
    End Class
    
End Namespace
