' Defines the request and response message types for one service port and a client that sends
' them, all mapped to XML through XmlSerializer attributes. A caller fills a QueryParamType or
' SuggestParamType and places it, together with session and login data, in a WSCallRequest. The
' caller then passes that request to the client's WSCall. The client turns it into a
' WSCallResponse, where every result part is a separate member, next to FehlerMeldung.
' CheckVersion takes a plain string, wraps it in an unwrapped request message and returns the
' string member of the reply. The Order values on every member fix the element sequence on the
' wire, so new members need their own Order.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace KNVWebserviceV2
    
    ''' <summary>
    ''' Query parameters sent as the Suchen part of WSCallRequest. Every setter stores the value and
    ''' then raises PropertyChanged, so bound views see each assignment. XmlType places the type in
    ''' the service namespace, and Form Unqualified on each member writes child element names
    ''' without a namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class QueryParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Array fields map to repeated sibling elements, one per item, with no wrapper element; a
        ''' Nothing array writes no elements at all.
        ''' </summary>
        Private datenbankField() As String
        
        Private sucheField() As QueryPartType
        
        Private kNVSucheField As KNVSucheType
        
        Private suchStringField As String
        
        Private suchFilterField() As String
        
        Private einschraenkungField() As String
        
        Private sortierungField() As SortierungType
        
        Private clusterParameterField() As String
        
        Private clusterDatenLiefernField As String
        
        Private ergebnisNameField As String
        
        Private sonstigeWerteField() As ZusatzParamType
        
        ''' <summary>
        ''' XmlSerializer expects Order on every serialized member once any member has it, so a
        ''' member added without Order makes the serializer reject the type when it is built.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Datenbank", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Datenbank() As String()
            Get
                ' Returns the stored array reference itself, so changing an element of the
                ' returned array changes this object without raising PropertyChanged; only
                ' assigning a whole array through the setter notifies.
                Return Me.datenbankField
            End Get
            Set
                Me.datenbankField = value
                ' There is no equality check, so assigning the same array again still raises the
                ' event.
                Me.RaisePropertyChanged("Datenbank")
            End Set
        End Property
        
        ''' <summary>
        ''' Each QueryPartType item becomes its own Suche element, in array order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Suche", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Suche() As QueryPartType()
            Get
                Return Me.sucheField
            End Get
            Set
                Me.sucheField = value
                Me.RaisePropertyChanged("Suche")
            End Set
        End Property
        
        ''' <summary>
        ''' With no explicit element name, the element is written under the property name KNVSuche.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property KNVSuche() As KNVSucheType
            Get
                Return Me.kNVSucheField
            End Get
            Set
                Me.kNVSucheField = value
                Me.RaisePropertyChanged("KNVSuche")
            End Set
        End Property
        
        ''' <summary>
        ''' A single string; when it is Nothing, XmlSerializer writes no SuchString element, because
        ''' IsNullable is not set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property SuchString() As String
            Get
                Return Me.suchStringField
            End Get
            Set
                Me.suchStringField = value
                Me.RaisePropertyChanged("SuchString")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("SuchFilter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property SuchFilter() As String()
            Get
                Return Me.suchFilterField
            End Get
            Set
                Me.suchFilterField = value
                Me.RaisePropertyChanged("SuchFilter")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Einschraenkung", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property Einschraenkung() As String()
            Get
                Return Me.einschraenkungField
            End Get
            Set
                Me.einschraenkungField = value
                Me.RaisePropertyChanged("Einschraenkung")
            End Set
        End Property
        
        ''' <summary>
        ''' Sortierung items are written in array order, so the order of the array decides the order
        ''' the service receives them in.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Sortierung", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property Sortierung() As SortierungType()
            Get
                Return Me.sortierungField
            End Get
            Set
                Me.sortierungField = value
                Me.RaisePropertyChanged("Sortierung")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ClusterParameter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property ClusterParameter() As String()
            Get
                Return Me.clusterParameterField
            End Get
            Set
                Me.clusterParameterField = value
                Me.RaisePropertyChanged("ClusterParameter")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 8 places this element after all ClusterParameter elements and before ErgebnisName,
        ''' whatever order the properties are set in.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
        Public Property ClusterDatenLiefern() As String
            Get
                Return Me.clusterDatenLiefernField
            End Get
            Set
                Me.clusterDatenLiefernField = value
                Me.RaisePropertyChanged("ClusterDatenLiefern")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
        Public Property ErgebnisName() As String
            Get
                Return Me.ergebnisNameField
            End Get
            Set
                Me.ergebnisNameField = value
                Me.RaisePropertyChanged("ErgebnisName")
            End Set
        End Property
        
        ''' <summary>
        ''' Free-form extra values travel here as repeated SonstigeWerte elements at the end of the
        ''' query.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SonstigeWerte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
        Public Property SonstigeWerte() As ZusatzParamType()
            Get
                Return Me.sonstigeWerteField
            End Get
            Set
                Me.sonstigeWerteField = value
                Me.RaisePropertyChanged("SonstigeWerte")
            End Set
        End Property
        
        ''' <summary>
        ''' In Visual Basic, RaiseEvent does nothing when no handler is attached, so setters work on
        ''' objects nobody listens to.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so a derived class can notify for its own properties through the same event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Suggestion parameters sent as the Suchvorschlag part of WSCallRequest, built from a text
    ''' value, two optional counts and extra values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class SuggestParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private teilsuchwertField As String
        
        ''' <summary>
        ''' ULong cannot be Nothing, so whether the count is sent at all is tracked by the matching
        ''' Specified flag, not by the value.
        ''' </summary>
        Private anzahlWortVorschlaegeField As ULong
        
        ''' <summary>
        ''' XmlSerializer writes AnzahlWortVorschlaege only while this flag is True; for example,
        ''' setting the count to 5 and leaving the flag False sends no count element. When reading
        ''' XML, the serializer sets the flag to True if the element is present.
        ''' </summary>
        Private anzahlWortVorschlaegeFieldSpecified As Boolean
        
        Private anzahlTitelVorschlaegeField As ULong
        
        Private anzahlTitelVorschlaegeFieldSpecified As Boolean
        
        Private sonstigeWerteField() As ZusatzParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Teilsuchwert() As String
            Get
                Return Me.teilsuchwertField
            End Get
            Set
                Me.teilsuchwertField = value
                Me.RaisePropertyChanged("Teilsuchwert")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property AnzahlWortVorschlaege() As ULong
            Get
                Return Me.anzahlWortVorschlaegeField
            End Get
            Set
                Me.anzahlWortVorschlaegeField = value
                Me.RaisePropertyChanged("AnzahlWortVorschlaege")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML; it only steers whether the paired value
        ''' is written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AnzahlWortVorschlaegeSpecified() As Boolean
            Get
                Return Me.anzahlWortVorschlaegeFieldSpecified
            End Get
            Set
                ' Setting the flag raises its own PropertyChanged, separate from the event for the
                ' count, so a caller that sets both gets two notifications.
                Me.anzahlWortVorschlaegeFieldSpecified = value
                Me.RaisePropertyChanged("AnzahlWortVorschlaegeSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as the word count: the value is sent only if
        ''' AnzahlTitelVorschlaegeSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property AnzahlTitelVorschlaege() As ULong
            Get
                Return Me.anzahlTitelVorschlaegeField
            End Get
            Set
                Me.anzahlTitelVorschlaegeField = value
                Me.RaisePropertyChanged("AnzahlTitelVorschlaege")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AnzahlTitelVorschlaegeSpecified() As Boolean
            Get
                Return Me.anzahlTitelVorschlaegeFieldSpecified
            End Get
            Set
                Me.anzahlTitelVorschlaegeFieldSpecified = value
                Me.RaisePropertyChanged("AnzahlTitelVorschlaegeSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("SonstigeWerte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property SonstigeWerte() As ZusatzParamType()
            Get
                Return Me.sonstigeWerteField
            End Get
            Set
                Me.sonstigeWerteField = value
                Me.RaisePropertyChanged("SonstigeWerte")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped message contract: all members go inside one wscallParam element, in Order 0 to 12.
    ''' Each member is a plain public field, and members left Nothing carry no data for that part of
    ''' the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="wscallParam", WrapperNamespace:="http://ws.pcbis.de/", IsWrapped:=true)>  _
    Public Class WSCallRequest
        
        ''' <summary>
        ''' SessionID comes first; presumably the value returned in WSCallResponse.SessionID is sent
        ''' back here on later calls, though nothing in this code copies it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=0)>  _
        Public SessionID As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=1)>  _
        Public LoginInfo As LoginInfoType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=2)>  _
        Public Suchvorschlag As SuggestParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=3)>  _
        Public Suchen As QueryParamType
        
        ''' <summary>
        ''' Unlike the repeated elements elsewhere, XmlArray plus XmlArrayItem writes one
        ''' Formatauswahl element holding a Feld child for each string.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Feld", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=4)>  _
        Public Formatauswahl() As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=5)>  _
        Public Lesen As ReadParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=6)>  _
        Public Register As RegisterParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=7)>  _
        Public GetFilterList As GetFilterListParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=8)>  _
        Public GetMultimediaInfo As GetMultimediaInfoParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=9)>  _
        Public OLA As OLAParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=10)>  _
        Public EBookBestellung As EBOParamType
        
        ''' <summary>
        ''' Zusatzangabe items are written as repeated sibling elements named Zusatzangabe, with no
        ''' wrapper, because this uses XmlElement rather than XmlArray.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Zusatzangabe", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=11)>  _
        Public Zusatzangabe() As ZusatzParamType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=12)>  _
        Public Logout As String
        
        ''' <summary>
        ''' Leaves every member Nothing, so a caller can fill only the parts the call needs.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns each argument to the field of the same name; arrays are stored by reference, so
        ''' changing a passed array afterwards also changes the request.
        ''' </summary>
        Public Sub New(ByVal SessionID As String, ByVal LoginInfo As LoginInfoType, ByVal Suchvorschlag As SuggestParamType, ByVal Suchen As QueryParamType, ByVal Formatauswahl() As String, ByVal Lesen As ReadParamType, ByVal Register As RegisterParamType, ByVal GetFilterList As GetFilterListParamType, ByVal GetMultimediaInfo As GetMultimediaInfoParamType, ByVal OLA As OLAParamType, ByVal EBookBestellung As EBOParamType, ByVal Zusatzangabe() As ZusatzParamType, ByVal Logout As String)
            MyBase.New
            Me.SessionID = SessionID
            Me.LoginInfo = LoginInfo
            Me.Suchvorschlag = Suchvorschlag
            Me.Suchen = Suchen
            Me.Formatauswahl = Formatauswahl
            Me.Lesen = Lesen
            Me.Register = Register
            Me.GetFilterList = GetFilterList
            Me.GetMultimediaInfo = GetMultimediaInfo
            Me.OLA = OLA
            Me.EBookBestellung = EBookBestellung
            Me.Zusatzangabe = Zusatzangabe
            Me.Logout = Logout
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped response contract read from one wscallResponse element. Each operation's result has
    ''' its own member, Order 0 to 14, and parts the reply does not contain stay Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="wscallResponse", WrapperNamespace:="http://ws.pcbis.de/", IsWrapped:=true)>  _
    Public Class WSCallResponse
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=0)>  _
        Public SessionID As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=1)>  _
        Public WSVersion As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=2)>  _
        Public AdditionalInfo As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=3)>  _
        Public Suchvorschlag As SuggestResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=4)>  _
        Public Suchergebnis As QueryResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=5)>  _
        Public Formatauswahl As FormatauswahlResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=6)>  _
        Public Daten As ReadResponseType
        
        ''' <summary>
        ''' Index is read from one Index element whose Eintrag children each become a
        ''' RegisterErgebnis.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Eintrag", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=7)>  _
        Public Index() As RegisterErgebnis
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=8)>  _
        Public FilterList As GetFilterListResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=9)>  _
        Public MultimediaInfo As GetMultimediaInfoResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=10)>  _
        Public OLAResponse As OLAResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=11)>  _
        Public EBOResponse As EBOResponseType
        
        ''' <summary>
        ''' Zusatzergebnis items arrive as repeated sibling elements without a wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Zusatzergebnis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=12)>  _
        Public Zusatzergebnis() As ZusatzResponseType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=13)>  _
        Public LogoutAusgefuehrt As String
        
        ''' <summary>
        ''' FehlerMeldung is the last member; it comes back inside a normal response, so callers
        ''' must check it rather than rely on an exception.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=14)>  _
        Public FehlerMeldung As FehlerMeldungType
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills every member in one call, mirroring the request constructor; arrays are kept by
        ''' reference.
        ''' </summary>
        Public Sub New(ByVal SessionID As String, ByVal WSVersion As String, ByVal AdditionalInfo As String, ByVal Suchvorschlag As SuggestResponseType, ByVal Suchergebnis As QueryResponseType, ByVal Formatauswahl As FormatauswahlResponseType, ByVal Daten As ReadResponseType, ByVal Index() As RegisterErgebnis, ByVal FilterList As GetFilterListResponseType, ByVal MultimediaInfo As GetMultimediaInfoResponseType, ByVal OLAResponse As OLAResponseType, ByVal EBOResponse As EBOResponseType, ByVal Zusatzergebnis() As ZusatzResponseType, ByVal LogoutAusgefuehrt As String, ByVal FehlerMeldung As FehlerMeldungType)
            MyBase.New
            Me.SessionID = SessionID
            Me.WSVersion = WSVersion
            Me.AdditionalInfo = AdditionalInfo
            Me.Suchvorschlag = Suchvorschlag
            Me.Suchergebnis = Suchergebnis
            Me.Formatauswahl = Formatauswahl
            Me.Daten = Daten
            Me.Index = Index
            Me.FilterList = FilterList
            Me.MultimediaInfo = MultimediaInfo
            Me.OLAResponse = OLAResponse
            Me.EBOResponse = EBOResponse
            Me.Zusatzergebnis = Zusatzergebnis
            Me.LogoutAusgefuehrt = LogoutAusgefuehrt
            Me.FehlerMeldung = FehlerMeldung
        End Sub
    End Class
    
    ''' <summary>
    ''' Unwrapped contract: the message body is the single checkVersion element itself, with no
    ''' wrapper around it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CheckVersionRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ws.pcbis.de/", Order:=0)>  _
        Public checkVersion As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal checkVersion As String)
            MyBase.New
            Me.checkVersion = checkVersion
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CheckVersionResponse
        
        ''' <summary>
        ''' Name maps this field to the checkVersionResponse element, so the field name and the wire
        ''' name differ.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="checkVersionResponse", [Namespace]:="http://ws.pcbis.de/", Order:=0)>  _
        Public checkVersionResponse1 As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal checkVersionResponse1 As String)
            MyBase.New
            Me.checkVersionResponse1 = checkVersionResponse1
        End Sub
    End Class
    
    ''' <summary>
    ''' Client proxy built on ClientBase, which creates and owns the channel to the endpoint. Each
    ''' public method packs its arguments into a message type, calls through the port-type interface
    ''' and unpacks the reply.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class KNVWebServicePortTypeClient
        Inherits System.ServiceModel.ClientBase(Of LiBraSBiblio.KNVWebserviceV2.KNVWebServicePortType)
        Implements KNVWebServicePortType
        
        ''' <summary>
        ''' Uses the endpoint configuration for this contract from the application configuration;
        ''' ClientBase fails at construction when that choice is ambiguous or absent.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behavior from the named configuration entry but sends to remoteAddress
        ''' instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file at all: binding and address are both given in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Explicit interface implementation under a different name; EditorBrowsable Advanced hides
        ''' it from normal IntelliSense. It passes the whole message to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function KNVWebserviceV2_KNVWebServicePortType_WSCall(ByVal request As WSCallRequest) As WSCallResponse Implements KNVWebServicePortType.WSCall
            Return MyBase.Channel.WSCall(request)
        End Function
        
        ''' <summary>
        ''' Public entry point for the main call: the request goes out as given, and the whole
        ''' response comes back, with any failure in its FehlerMeldung member.
        ''' </summary>
        Public Function WSCall(ByVal req As WSCallRequest) As WSCallResponse
            Dim inValue As WSCallRequest = req
            ' The cast is needed because calling WSCall on Me would bind to this same public
            ' method and recurse forever; through the interface the call reaches the
            ' implementation above.
            Dim retVal As WSCallResponse = CType(Me,KNVWebServicePortType).WSCall(inValue)
            Return retVal
        End Function
        
        ''' <summary>
        ''' Same forwarding as the WSCall implementation, for the unwrapped CheckVersion messages.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function KNVWebserviceV2_KNVWebServicePortType_CheckVersion(ByVal request As CheckVersionRequest) As CheckVersionResponse Implements KNVWebServicePortType.CheckVersion
            Return MyBase.Channel.CheckVersion(request)
        End Function
        
        ''' <summary>
        ''' Wraps the string in a request message and returns only the string from the reply; for
        ''' example, CheckVersion("a") sends a checkVersion element holding "a" and returns the text
        ''' of checkVersionResponse.
        ''' </summary>
        Public Function CheckVersion(ByVal checkVersion1 As String) As String
            Dim inValue As CheckVersionRequest = New CheckVersionRequest()
            inValue.checkVersion = checkVersion1
            ' The cast routes through the interface for the same reason as in WSCall: CheckVersion
            ' on Me would call this method again.
            Dim retVal As CheckVersionResponse = CType(Me,KNVWebServicePortType).CheckVersion(inValue)
            Return retVal.checkVersionResponse1
        End Function
    End Class
End Namespace
