' Defines data classes that XmlSerializer reads and writes as XML messages in the namespace given
' by each XmlTypeAttribute. EBOParamType holds EBOCallRecordType items and ZusatzParamType
' name/value pairs. OLACallRecordType holds an OLABestellnummerType, a quantity and an
' OLABestelldatenType, which in turn holds PreisType entries. Each property not marked XmlIgnore
' maps to an unqualified child element, written in the sequence its Order value fixes, and array
' items repeat as flat sibling elements. Every setter stores its value and then calls its class's
' own RaisePropertyChanged. The classes share no state, and the only call order that matters is
' setting each Specified flag together with its value.
Namespace KNVWebserviceV2
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class EBOBestellnummerType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for EAN. A Nothing value makes XmlSerializer leave the EAN element out
        ''' entirely rather than write an empty one.
        ''' </summary>
        Private eANField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property EAN() As String
            Get
                Return Me.eANField
            End Get
            Set
                ' The setter does no comparison with the old value, so assigning the same string
                ' twice still raises PropertyChanged twice.
                Me.eANField = value
                Me.RaisePropertyChanged("EAN")
            End Set
        End Property
        
        ''' <summary>
        ''' VB stores the handler list for this event in the hidden field PropertyChangedEvent,
        ''' which RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler list is copied to a local first. If another thread removes the last
            ' handler between the Nothing check and the call, the local copy still holds the old
            ' list, so no NullReferenceException occurs.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Passes the property name exactly as given. A misspelled name still fires, but
                ' listeners bound to the real property will not refresh.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class EBOCallRecordType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Nested object written as a child element with its own EAN child. When it is Nothing, the
        ''' whole Bestellnummer element is omitted.
        ''' </summary>
        Private bestellnummerField As EBOBestellnummerType
        
        Private formatField As String
        
        Private auftragsReferenzField As String
        
        Private referenzEndKundeField As String
        
        Private laenderCodeField As String
        
        ''' <summary>
        ''' Each array entry becomes its own GeraeteIDs element, with no wrapping list element. For
        ''' example, {"a","b"} is written as two sibling GeraeteIDs elements. Both Nothing and an
        ''' empty array produce no element at all.
        ''' </summary>
        Private geraeteIDsField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Bestellnummer() As EBOBestellnummerType
            Get
                Return Me.bestellnummerField
            End Get
            Set
                Me.bestellnummerField = value
                ' Only the reference is stored. Later changes to the EAN inside the same
                ' EBOBestellnummerType raise PropertyChanged on that inner object, not here.
                Me.RaisePropertyChanged("Bestellnummer")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Format() As String
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
                Me.RaisePropertyChanged("Format")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property AuftragsReferenz() As String
            Get
                Return Me.auftragsReferenzField
            End Get
            Set
                Me.auftragsReferenzField = value
                Me.RaisePropertyChanged("AuftragsReferenz")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property ReferenzEndKunde() As String
            Get
                Return Me.referenzEndKundeField
            End Get
            Set
                Me.referenzEndKundeField = value
                Me.RaisePropertyChanged("ReferenzEndKunde")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property LaenderCode() As String
            Get
                Return Me.laenderCodeField
            End Get
            Set
                Me.laenderCodeField = value
                Me.RaisePropertyChanged("LaenderCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("GeraeteIDs", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property GeraeteIDs() As String()
            Get
                Return Me.geraeteIDsField
            End Get
            Set
                ' Replacing the array raises the event, but changing an element of the existing
                ' array in place raises nothing, because no setter runs.
                Me.geraeteIDsField = value
                Me.RaisePropertyChanged("GeraeteIDs")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern as in every class here. The method is Protected, so code outside the class
        ''' and its subclasses cannot fire the event for arbitrary names.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class EBOParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Each record is written as a repeated EBOItem element at position 0, before Datenformat.
        ''' Record order in the array is kept in the XML.
        ''' </summary>
        Private eBOItemField() As EBOCallRecordType
        
        Private datenformatField As String
        
        ''' <summary>
        ''' Extra settings as Name/Wert pairs, each written as a separate SonstigeWerte element
        ''' after Datenformat. Nothing here checks for duplicate names, so two pairs with the same
        ''' Name are both sent.
        ''' </summary>
        Private sonstigeWerteField() As ZusatzParamType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("EBOItem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property EBOItem() As EBOCallRecordType()
            Get
                Return Me.eBOItemField
            End Get
            Set
                ' Stores the caller's array reference, so the caller and this object share the
                ' same array instance afterwards.
                Me.eBOItemField = value
                Me.RaisePropertyChanged("EBOItem")
            End Set
        End Property
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("SonstigeWerte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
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
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class ZusatzParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Free-text key of a pair. Because XmlSerializer requires explicit Order on all serialized
        ''' members once any member uses it, a new property added here needs its own Order value,
        ''' such as 2.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Value of the pair, kept as text whatever it represents. Any parsing into numbers or
        ''' dates happens outside this class.
        ''' </summary>
        Private wertField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("Name")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Wert() As String
            Get
                Return Me.wertField
            End Get
            Set
                Me.wertField = value
                Me.RaisePropertyChanged("Wert")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class PreisType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Amount stored as a 32-bit Single, which keeps only about seven significant digits. For
        ''' example, 123456.78 is held as 123456.78125, because Single values near 123456 are spaced
        ''' 1/128 apart.
        ''' </summary>
        Private betragField As Single
        
        ''' <summary>
        ''' Companion flag for Betrag. XmlSerializer writes the Betrag element only while this is
        ''' True, and on reading it sets the flag to True when the element is present.
        ''' </summary>
        Private betragFieldSpecified As Boolean
        
        Private waehrungField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Betrag() As Single
            Get
                Return Me.betragField
            End Get
            Set
                ' Setting Betrag does not touch BetragSpecified. Assigning Betrag = 9.5 alone
                ' leaves the flag False, so the amount is silently dropped from the output until
                ' BetragSpecified is also set to True.
                Me.betragField = value
                Me.RaisePropertyChanged("Betrag")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BetragSpecified() As Boolean
            Get
                Return Me.betragFieldSpecified
            End Get
            Set
                Me.betragFieldSpecified = value
                Me.RaisePropertyChanged("BetragSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Waehrung() As String
            Get
                ' Currency text, written after Betrag at Order 1. It is sent even when Betrag is
                ' omitted, as long as it is not Nothing.
                Return Me.waehrungField
            End Get
            Set
                Me.waehrungField = value
                Me.RaisePropertyChanged("Waehrung")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class OLABestelldatenType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All eleven values in this class are written in Order 0 through 10. Any string left as
        ''' Nothing is skipped without shifting the others.
        ''' </summary>
        Private referenzField As String
        
        Private bestellzeichenField As String
        
        Private abteilungField As String
        
        Private untervknField As String
        
        Private abholnameField As String
        
        Private abholfachField As String
        
        Private abholEANField As String
        
        ''' <summary>
        ''' Multiple prices are allowed. Each PreisType is written as its own Preis element between
        ''' AbholEAN and Vormerkkennzeichen, and each carries its own BetragSpecified flag.
        ''' </summary>
        Private preisField() As PreisType
        
        Private vormerkkennzeichenField As String
        
        Private warengruppeField As String
        
        ''' <summary>
        ''' Typed as String, so whatever text is assigned is serialized unchanged. No value is
        ''' restricted or converted in this class.
        ''' </summary>
        Private vormerkeinstellungBeachtenField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Referenz() As String
            Get
                Return Me.referenzField
            End Get
            Set
                Me.referenzField = value
                Me.RaisePropertyChanged("Referenz")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Bestellzeichen() As String
            Get
                Return Me.bestellzeichenField
            End Get
            Set
                Me.bestellzeichenField = value
                Me.RaisePropertyChanged("Bestellzeichen")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Abteilung() As String
            Get
                Return Me.abteilungField
            End Get
            Set
                Me.abteilungField = value
                Me.RaisePropertyChanged("Abteilung")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Untervkn() As String
            Get
                Return Me.untervknField
            End Get
            Set
                Me.untervknField = value
                Me.RaisePropertyChanged("Untervkn")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property Abholname() As String
            Get
                Return Me.abholnameField
            End Get
            Set
                Me.abholnameField = value
                Me.RaisePropertyChanged("Abholname")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property Abholfach() As String
            Get
                Return Me.abholfachField
            End Get
            Set
                Me.abholfachField = value
                Me.RaisePropertyChanged("Abholfach")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property AbholEAN() As String
            Get
                Return Me.abholEANField
            End Get
            Set
                Me.abholEANField = value
                Me.RaisePropertyChanged("AbholEAN")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Preis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property Preis() As PreisType()
            Get
                Return Me.preisField
            End Get
            Set
                ' As with other array setters, only the reference is replaced. Editing a PreisType
                ' already in the array fires that object's own event, not this one.
                Me.preisField = value
                Me.RaisePropertyChanged("Preis")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
        Public Property Vormerkkennzeichen() As String
            Get
                Return Me.vormerkkennzeichenField
            End Get
            Set
                Me.vormerkkennzeichenField = value
                Me.RaisePropertyChanged("Vormerkkennzeichen")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
        Public Property Warengruppe() As String
            Get
                Return Me.warengruppeField
            End Get
            Set
                Me.warengruppeField = value
                Me.RaisePropertyChanged("Warengruppe")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
        Public Property VormerkeinstellungBeachten() As String
            Get
                Return Me.vormerkeinstellungBeachtenField
            End Get
            Set
                Me.vormerkeinstellungBeachtenField = value
                Me.RaisePropertyChanged("VormerkeinstellungBeachten")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class OLACallRecordType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' OLABestellnummerType is serialized through its own attributes as the first child
        ''' element. A Nothing value omits it.
        ''' </summary>
        Private bestellnummerField As OLABestellnummerType
        
        ''' <summary>
        ''' Unsigned 64-bit quantity, so negative numbers cannot be assigned. The default is 0, and
        ''' it is only sent when MengeSpecified is True.
        ''' </summary>
        Private mengeField As ULong
        
        ''' <summary>
        ''' Without this flag, an explicit quantity and an unset one both read as 0. The flag is
        ''' what tells them apart, both when writing and after reading.
        ''' </summary>
        Private mengeFieldSpecified As Boolean
        
        Private bestelldatenField As OLABestelldatenType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Bestellnummer() As OLABestellnummerType
            Get
                Return Me.bestellnummerField
            End Get
            Set
                Me.bestellnummerField = value
                Me.RaisePropertyChanged("Bestellnummer")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Menge() As ULong
            Get
                Return Me.mengeField
            End Get
            Set
                ' Assigning Menge = 3 without also setting MengeSpecified = True leaves the
                ' quantity out of the serialized record.
                Me.mengeField = value
                Me.RaisePropertyChanged("Menge")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MengeSpecified() As Boolean
            Get
                Return Me.mengeFieldSpecified
            End Get
            Set
                Me.mengeFieldSpecified = value
                Me.RaisePropertyChanged("MengeSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Bestelldaten() As OLABestelldatenType
            Get
                Return Me.bestelldatenField
            End Get
            Set
                ' Holds the OLABestelldatenType written after Menge at Order 2. Its own properties
                ' raise their own PropertyChanged events.
                Me.bestelldatenField = value
                Me.RaisePropertyChanged("Bestelldaten")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Identical to the other classes' helpers: it copies the handler list before invoking it,
        ''' and does nothing when no handler is attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
