Option Strict On
Option Explicit On

Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel

Namespace KNVWebserviceV2
    
    ''' <summary>
    ''' Top-level OLA answer: two plain strings, a repeated list of per-title records, then a
    ''' trailing string, written and read in exactly that element order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class OLAResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing fields start as Nothing and hold exactly what was last assigned; no property
        ''' here trims, validates or copies its value.
        ''' </summary>
        Private artField As String
        
        Private datenformatField As String
        
        ''' <summary>
        ''' Array field; it stays Nothing until the setter is called.
        ''' </summary>
        Private oLAResponseRecordField() As OLAResponseRecordType
        
        Private oLACDataField As String
        
        ''' <summary>
        ''' Order fixes the element's position in the XML sequence. XmlSerializer requires that once
        ''' one member of a type sets Order, every serialized member of that type does too, so a new
        ''' property added here needs its own Order number. Unqualified Form writes and expects the
        ''' child element without a namespace prefix, even though the type itself belongs to the
        ''' ws.pcbis.de namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Art() As String
            Get
                Return Me.artField
            End Get
            Set
                Me.artField = value
                ' The event fires on every assignment, even when the new value equals the old one,
                ' so handlers must tolerate repeated notifications.
                Me.RaisePropertyChanged("Art")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Datenformat() As String
            Get
                Return Me.datenformatField
            End Get
            Set
                Me.datenformatField = value
                Me.RaisePropertyChanged("Datenformat")
            End Set
        End Property
        
        ''' <summary>
        ''' Naming the element on an array property makes each record a separate sibling
        ''' &lt;OLAResponseRecord&gt; element with no wrapping element. On writing, a Nothing array
        ''' produces no elements at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("OLAResponseRecord", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property OLAResponseRecord() As OLAResponseRecordType()
            Get
                ' Hands back the stored array itself, so changing an element in place or replacing
                ' an item by index bypasses the setter and raises no PropertyChanged; assign a new
                ' array to notify listeners.
                Return Me.oLAResponseRecordField
            End Get
            Set
                Me.oLAResponseRecordField = value
                Me.RaisePropertyChanged("OLAResponseRecord")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property OLACData() As String
            Get
                Return Me.oLACDataField
            End Get
            Set
                Me.oLACDataField = value
                Me.RaisePropertyChanged("OLACData")
            End Set
        End Property
        
        ''' <summary>
        ''' Implements INotifyPropertyChanged, the interface data-binding frameworks listen on.
        ''' Binding matches by the name string passed in each setter, so renaming a property also
        ''' means changing its literal.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class can announce changes to values it computes itself; nothing
        ''' here checks that the name matches an existing property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, and otherwise calls the
            ' handlers synchronously on the thread that ran the setter.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One multimedia entry: a type string, a repeated list of variant strings, a rank string and a
    ''' remark, in that element order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class MMInfoRecordType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private mmTypField As String
        
        ''' <summary>
        ''' Holds every mmVariante element in document order; Nothing when none has been assigned.
        ''' </summary>
        Private mmVarianteField() As String
        
        Private mmRangField As String
        
        Private bemerkungField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property mmTyp() As String
            Get
                Return Me.mmTypField
            End Get
            Set
                Me.mmTypField = value
                Me.RaisePropertyChanged("mmTyp")
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized as repeated &lt;mmVariante&gt; siblings with no wrapper, so each string in
        ''' the array becomes one element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("mmVariante", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property mmVariante() As String()
            Get
                Return Me.mmVarianteField
            End Get
            Set
                Me.mmVarianteField = value
                Me.RaisePropertyChanged("mmVariante")
            End Set
        End Property
        
        ''' <summary>
        ''' The rank stays a string, so any numeric comparison is up to the caller, who must parse
        ''' it first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property mmRang() As String
            Get
                Return Me.mmRangField
            End Get
            Set
                Me.mmRangField = value
                Me.RaisePropertyChanged("mmRang")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Bemerkung() As String
            Get
                Return Me.bemerkungField
            End Get
            Set
                Me.bemerkungField = value
                Me.RaisePropertyChanged("Bemerkung")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Groups multimedia entries under one database name; the Datenbank element must come before
    ''' its MMInfoRecord elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class MMDBInfoRecordType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private datenbankField As String
        
        Private mMInfoRecordField() As MMInfoRecordType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Datenbank() As String
            Get
                Return Me.datenbankField
            End Get
            Set
                Me.datenbankField = value
                Me.RaisePropertyChanged("Datenbank")
            End Set
        End Property
        
        ''' <summary>
        ''' Each MMInfoRecordType becomes one &lt;MMInfoRecord&gt; sibling element right after
        ''' &lt;Datenbank&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MMInfoRecord", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property MMInfoRecord() As MMInfoRecordType()
            Get
                Return Me.mMInfoRecordField
            End Get
            Set
                Me.mMInfoRecordField = value
                Me.RaisePropertyChanged("MMInfoRecord")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Answer to a multimedia request: a language string followed by one MultimediaInfo element per
    ''' database group.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class GetMultimediaInfoResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private spracheField As String
        
        Private multimediaInfoField() As MMDBInfoRecordType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Sprache() As String
            Get
                Return Me.spracheField
            End Get
            Set
                Me.spracheField = value
                Me.RaisePropertyChanged("Sprache")
            End Set
        End Property
        
        ''' <summary>
        ''' The element name MultimediaInfo differs from the type name MMDBInfoRecordType; the XML
        ''' uses the name given here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MultimediaInfo", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property MultimediaInfo() As MMDBInfoRecordType()
            Get
                Return Me.multimediaInfoField
            End Get
            Set
                Me.multimediaInfoField = value
                Me.RaisePropertyChanged("MultimediaInfo")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One selectable filter: code, display name, description and the search string it stands for,
    ''' in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class FilterDefinitionType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private codeField As String
        
        Private nameField As String
        
        Private beschreibungField As String
        
        Private suchStringField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
                Me.RaisePropertyChanged("Code")
            End Set
        End Property
        
        ''' <summary>
        ''' Name here is an ordinary serialized string element and does not affect the XML element
        ''' name of the type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("Name")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Beschreibung() As String
            Get
                Return Me.beschreibungField
            End Get
            Set
                Me.beschreibungField = value
                Me.RaisePropertyChanged("Beschreibung")
            End Set
        End Property
        
        ''' <summary>
        ''' Held and sent as the text it was given; this class neither builds nor checks the search
        ''' expression.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A named group of filters; Code, Name and Beschreibung precede the repeated FilterDefinition
    ''' elements, matching the Order values 0 to 3.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class FilterGruppeType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private codeField As String
        
        Private nameField As String
        
        Private beschreibungField As String
        
        ''' <summary>
        ''' Nothing until assigned; an empty array and Nothing both write no FilterDefinition
        ''' elements.
        ''' </summary>
        Private filterDefinitionField() As FilterDefinitionType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
                Me.RaisePropertyChanged("Code")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("Name")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Beschreibung() As String
            Get
                Return Me.beschreibungField
            End Get
            Set
                Me.beschreibungField = value
                Me.RaisePropertyChanged("Beschreibung")
            End Set
        End Property
        
        ''' <summary>
        ''' Repeated &lt;FilterDefinition&gt; siblings follow the group's three string elements
        ''' directly.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("FilterDefinition", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property FilterDefinition() As FilterDefinitionType()
            Get
                Return Me.filterDefinitionField
            End Get
            Set
                Me.filterDefinitionField = value
                Me.RaisePropertyChanged("FilterDefinition")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Answer to a filter-list request: the language, then each filter group as its own
    ''' FilterGruppe element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class GetFilterListResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private spracheField As String
        
        Private filterGruppeField() As FilterGruppeType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Sprache() As String
            Get
                Return Me.spracheField
            End Get
            Set
                Me.spracheField = value
                Me.RaisePropertyChanged("Sprache")
            End Set
        End Property
        
        ''' <summary>
        ''' Walking the full filter tree means looping over this array and then over each group's
        ''' FilterDefinition array, checking both levels for Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("FilterGruppe", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property FilterGruppe() As FilterGruppeType()
            Get
                Return Me.filterGruppeField
            End Get
            Set
                Me.filterGruppeField = value
                Me.RaisePropertyChanged("FilterGruppe")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One result pairing a Wert string with a repeated Anzahl list of DBTreffer items.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class RegisterErgebnis
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private wertField As String
        
        ''' <summary>
        ''' The field is named for the Anzahl element but holds DBTreffer objects, not a count; read
        ''' the count off each item.
        ''' </summary>
        Private anzahlField() As DBTreffer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Wert() As String
            Get
                Return Me.wertField
            End Get
            Set
                Me.wertField = value
                Me.RaisePropertyChanged("Wert")
            End Set
        End Property
        
        ''' <summary>
        ''' Each DBTreffer becomes its own &lt;Anzahl&gt; sibling element after &lt;Wert&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Anzahl", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Anzahl() As DBTreffer()
            Get
                Return Me.anzahlField
            End Get
            Set
                Me.anzahlField = value
                Me.RaisePropertyChanged("Anzahl")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Credentials of a WSCall that opens a session or runs without one (OLA).
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class LoginInfoType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All four login values are plain strings, serialized in the order Benutzer, Passwort,
        ''' VKN, Zusatzinfo.
        ''' </summary>
        Private benutzerField As String
        
        ''' <summary>
        ''' Stored and serialized exactly as set; this class applies no transformation to the value.
        ''' </summary>
        Private passwortField As String
        
        ''' <summary>
        ''' VKN is kept as a string, so any leading zeros survive the round trip.
        ''' </summary>
        Private vKNField As String
        
        ''' <summary>
        ''' A Nothing value leaves the Zusatzinfo element out of the XML entirely rather than
        ''' writing an empty element.
        ''' </summary>
        Private zusatzinfoField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Benutzer() As String
            Get
                Return Me.benutzerField
            End Get
            Set
                Me.benutzerField = value
                Me.RaisePropertyChanged("Benutzer")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Passwort() As String
            Get
                Return Me.passwortField
            End Get
            Set
                Me.passwortField = value
                Me.RaisePropertyChanged("Passwort")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property VKN() As String
            Get
                Return Me.vKNField
            End Get
            Set
                Me.vKNField = value
                Me.RaisePropertyChanged("VKN")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Zusatzinfo() As String
            Get
                Return Me.zusatzinfoField
            End Get
            Set
                Me.zusatzinfoField = value
                Me.RaisePropertyChanged("Zusatzinfo")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The ordered title's number; the caller fills either ISBN or EAN.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class OLABestellnummerType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The two number fields are independent: setting one leaves the other unchanged, and each
        ''' is written only when it is not Nothing.
        ''' </summary>
        Private iSBNField As String
        
        Private eANField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property ISBN() As String
            Get
                Return Me.iSBNField
            End Get
            Set
                ' Setting ISBN does not clear EAN, so both elements are sent if both were ever
                ' assigned.
                Me.iSBNField = value
                Me.RaisePropertyChanged("ISBN")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property EAN() As String
            Get
                Return Me.eANField
            End Get
            Set
                Me.eANField = value
                Me.RaisePropertyChanged("EAN")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One OLA answer line: the deliverable quantity and the report number of the title.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class OLAResponseRecordType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Integer fields default to 0, and XmlSerializer always writes them; an absent element on
        ''' reading also leaves 0, so a received 0 and a missing value look the same.
        ''' </summary>
        Private lieferbaremengeField As Integer
        
        Private meldenummerField As Integer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Lieferbaremenge() As Integer
            Get
                Return Me.lieferbaremengeField
            End Get
            Set
                ' Any Integer is accepted, negatives included; no range is enforced here.
                Me.lieferbaremengeField = value
                Me.RaisePropertyChanged("Lieferbaremenge")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Meldenummer() As Integer
            Get
                Return Me.meldenummerField
            End Get
            Set
                Me.meldenummerField = value
                Me.RaisePropertyChanged("Meldenummer")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The service's error report; a Fehlernummer above 0 means the call failed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class FehlerMeldungType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Defaults to 0 for a new instance and when the element is missing from a received answer.
        ''' </summary>
        Private fehlernummerField As Integer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Fehlernummer() As Integer
            Get
                Return Me.fehlernummerField
            End Get
            Set
                ' Like every setter here, it notifies even when the same number is assigned again.
                Me.fehlernummerField = value
                Me.RaisePropertyChanged("Fehlernummer")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Answer to an e-book order, which this library never places.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class EBOResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' No data members are declared here, so an instance serializes as an empty element and no
        ''' property setter calls RaisePropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Answer to an additional request, which this library never sends.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class ZusatzResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Declares no data members either; its instances carry no values beyond the element
        ''' itself.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
