' Defines XML-serializable data classes that map XML messages in the namespace declared on each
' type onto .NET objects and back. Every class follows one pattern: a private backing field per
' property, a property whose setter stores the value and then raises PropertyChanged with that
' property's name, and a protected RaisePropertyChanged helper. The types nest: ReadResponseType
' holds DataRecord entries, AltDataType holds AltWordType entries, and each AltWordType holds
' AltSuggestionType entries, while DBTreffer and FormatauswahlResponseType stand alone.
' XmlSerializer reads and writes all of them through the public properties, so element names,
' attribute names and Order values fix the XML shape.
Option Explicit On
Option Strict On


Namespace KNVWebserviceV2
''' <summary>
''' Pairs a DB string with a ULong Treffer count, written in that order as unqualified child
''' elements of a type placed in the declared XML namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DBTreffer
    Implements System.ComponentModel.INotifyPropertyChanged

    Private dbField As String

    ''' <summary>
    ''' ULong is a value type, so an unset Treffer still serializes as 0 rather than being omitted
    ''' the way a Nothing string element is.
    ''' </summary>
    Private trefferField As ULong

    ''' <summary>
    ''' Once any element member of a class carries Order, XmlSerializer requires Order on every
    ''' element member of that class, so a new property added here needs its own Order value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property DB() As String
        Get
            Return Me.dbField
        End Get
        Set
            Me.dbField = value
            ' The setter raises the event on every assignment, even when the new value equals the
            ' old one, and the name string must match the property name exactly or bound listeners
            ' will not pick up the change.
            Me.RaisePropertyChanged("DB")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property Treffer() As ULong
        Get
            Return Me.trefferField
        End Get
        Set
            Me.trefferField = value
            Me.RaisePropertyChanged("Treffer")
        End Set
    End Property

    ''' <summary>
    ''' Implements INotifyPropertyChanged so UI bindings or other listeners can observe edits;
    ''' during deserialization the setters also run, but a freshly created object has no handlers
    ''' yet.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected so a derived class can raise notifications for its own properties; RaiseEvent with
    ''' no subscribers does nothing, so no Nothing check is needed.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Holds a single record. Its eight child elements are read in Order 0 to 7, and its index value is
''' carried as an XML attribute rather than as an element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DataRecord
    Implements System.ComponentModel.INotifyPropertyChanged

    Private datenbankField As String

    Private formatField As String

    Private datensatzNummerField As String

    Private artikelDatenField As String

    ''' <summary>
    ''' The four array fields are Nothing until assigned; XmlSerializer writes nothing for a Nothing
    ''' array.
    ''' </summary>
    Private multimediaDatenField() As String

    Private variantenField() As String

    Private empfehlungenField() As String

    Private sonstigeDatenField() As String

    Private indexField As String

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

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property DatensatzNummer() As String
        Get
            Return Me.datensatzNummerField
        End Get
        Set
            Me.datensatzNummerField = value
            Me.RaisePropertyChanged("DatensatzNummer")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property ArtikelDaten() As String
        Get
            Return Me.artikelDatenField
        End Get
        Set
            Me.artikelDatenField = value
            Me.RaisePropertyChanged("ArtikelDaten")
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on an array, without XmlArray, produces repeated sibling elements with no
    ''' wrapper, e.g. an array of two strings becomes two consecutive MultimediaDaten elements
    ''' between ArtikelDaten and the first Varianten element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MultimediaDaten", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property MultimediaDaten() As String()
        Get
            Return Me.multimediaDatenField
        End Get
        Set
            Me.multimediaDatenField = value
            Me.RaisePropertyChanged("MultimediaDaten")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Varianten", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property Varianten() As String()
        Get
            Return Me.variantenField
        End Get
        Set
            Me.variantenField = value
            Me.RaisePropertyChanged("Varianten")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Empfehlungen", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
    Public Property Empfehlungen() As String()
        Get
            Return Me.empfehlungenField
        End Get
        Set
            Me.empfehlungenField = value
            Me.RaisePropertyChanged("Empfehlungen")
        End Set
    End Property

    ''' <summary>
    ''' The explicit lowercase element name and property name match each other, so renaming the
    ''' property alone does not change the XML, but changing the attribute string does.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sonstigeDaten", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
    Public Property sonstigeDaten() As String()
        Get
            Return Me.sonstigeDatenField
        End Get
        Set
            Me.sonstigeDatenField = value
            Me.RaisePropertyChanged("sonstigeDaten")
        End Set
    End Property

    ''' <summary>
    ''' XmlAttribute without a name takes the property name, so this serializes as an attribute
    ''' literally named index; attributes are exempt from the Order rule, which is why it has none.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property index() As String
        Get
            Return Me.indexField
        End Get
        Set
            Me.indexField = value
            Me.RaisePropertyChanged("index")
        End Set
    End Property

    ''' <summary>
    ''' Each class declares its own event and helper instead of sharing a base class, so a change to
    ''' the notification pattern has to be repeated in every type here.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Holds one read result: a Handle string, the SatzVon and SatzBis bounds as ULong, two status
''' strings, and the DataRecord array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class ReadResponseType
    Implements System.ComponentModel.INotifyPropertyChanged

    Private handleField As String

    ''' <summary>
    ''' Both bounds are ULong, so they can never be negative and default to 0 when the XML omits
    ''' them; with SatzVon 1 and SatzBis 10 both values appear as plain unsigned numbers in the XML.
    ''' </summary>
    Private satzVonField As ULong

    Private satzBisField As ULong

    Private weitereVorhandenField As String

    Private doppelteGefiltertField As String

    Private datensaetzeField() As DataRecord

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Handle() As String
        Get
            Return Me.handleField
        End Get
        Set
            Me.handleField = value
            Me.RaisePropertyChanged("Handle")
        End Set
    End Property

    ''' <summary>
    ''' The two ULong bounds are stored exactly as read; nothing in this class checks that SatzVon
    ''' is not greater than SatzBis or that their span matches the length of Datensaetze.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property SatzVon() As ULong
        Get
            Return Me.satzVonField
        End Get
        Set
            Me.satzVonField = value
            Me.RaisePropertyChanged("SatzVon")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property SatzBis() As ULong
        Get
            Return Me.satzBisField
        End Get
        Set
            Me.satzBisField = value
            Me.RaisePropertyChanged("SatzBis")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property WeitereVorhanden() As String
        Get
            Return Me.weitereVorhandenField
        End Get
        Set
            Me.weitereVorhandenField = value
            Me.RaisePropertyChanged("WeitereVorhanden")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property DoppelteGefiltert() As String
        Get
            Return Me.doppelteGefiltertField
        End Get
        Set
            Me.doppelteGefiltertField = value
            Me.RaisePropertyChanged("DoppelteGefiltert")
        End Set
    End Property

    ''' <summary>
    ''' Unlike the DataRecord string arrays, this one uses XmlArray plus XmlArrayItem, so three
    ''' records serialize as one Datensaetze wrapper holding three Record elements; IsNullable False
    ''' means a Nothing entry is not written with an xsi:nil marker.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Record", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False), _
     System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property Datensaetze() As DataRecord()
        Get
            Return Me.datensaetzeField
        End Get
        Set
            Me.datensaetzeField = value
            Me.RaisePropertyChanged("Datensaetze")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Holds a Status string, an Anzahlfelder value kept as a string rather than a number, and the Feld
''' list.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class FormatauswahlResponseType
    Implements System.ComponentModel.INotifyPropertyChanged

    Private statusField As String

    Private anzahlfelderField As String

    Private feldField() As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Status() As String
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
            Me.RaisePropertyChanged("Status")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property Anzahlfelder() As String
        Get
            Return Me.anzahlfelderField
        End Get
        Set
            Me.anzahlfelderField = value
            Me.RaisePropertyChanged("Anzahlfelder")
        End Set
    End Property

    ''' <summary>
    ''' Feld entries appear as repeated Feld elements directly after Anzahlfelder; the code does not
    ''' check the array length against Anzahlfelder, and since Anzahlfelder is a string, any numeric
    ''' comparison would need an explicit conversion under Option Strict.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Feld", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property Feld() As String()
        Get
            Return Me.feldField
        End Get
        Set
            Me.feldField = value
            Me.RaisePropertyChanged("Feld")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' All three members are XML attributes, so a suggestion serializes as a single element carrying
''' Wert, Aehnlichkeit and Nummer as attributes, with no child elements and no Order values.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class AltSuggestionType
    Implements System.ComponentModel.INotifyPropertyChanged

    Private wertField As String

    Private aehnlichkeitField As String

    Private nummerField As String

    ''' <summary>
    ''' Aehnlichkeit and Nummer are kept as strings, so any numeric use of them needs an explicit
    ''' parse by the caller under Option Strict.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Wert() As String
        Get
            Return Me.wertField
        End Get
        Set
            Me.wertField = value
            Me.RaisePropertyChanged("Wert")
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Aehnlichkeit() As String
        Get
            Return Me.aehnlichkeitField
        End Get
        Set
            Me.aehnlichkeitField = value
            Me.RaisePropertyChanged("Aehnlichkeit")
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Nummer() As String
        Get
            Return Me.nummerField
        End Get
        Set
            Me.nummerField = value
            Me.RaisePropertyChanged("Nummer")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Pairs a Suchwort element with the AltSuggestionType entries that follow it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class AltWordType
    Implements System.ComponentModel.INotifyPropertyChanged

    Private suchwortField As String

    Private alternativenField() As AltSuggestionType

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Suchwort() As String
        Get
            Return Me.suchwortField
        End Get
        Set
            Me.suchwortField = value
            Me.RaisePropertyChanged("Suchwort")
        End Set
    End Property

    ''' <summary>
    ''' Repeated Alternativen elements follow Suchwort directly with no wrapper element; a Nothing
    ''' array writes no Alternativen elements at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Alternativen", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property Alternativen() As AltSuggestionType()
        Get
            Return Me.alternativenField
        End Get
        Set
            Me.alternativenField = value
            Me.RaisePropertyChanged("Alternativen")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' The outermost of the three nested types: its Alternative entries each hold an AltWordType, which
''' in turn holds AltSuggestionType entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class AltDataType
    Implements System.ComponentModel.INotifyPropertyChanged

    Private alternativeField() As AltWordType

    Private info1Field As String

    Private info2Field As String

    ''' <summary>
    ''' Order 0 puts all repeated Alternative elements before Info1 and Info2, so when reading, the
    ''' entries come first and the two info strings follow.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Alternative", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Alternative() As AltWordType()
        Get
            Return Me.alternativeField
        End Get
        Set
            Me.alternativeField = value
            Me.RaisePropertyChanged("Alternative")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property Info1() As String
        Get
            Return Me.info1Field
        End Get
        Set
            Me.info1Field = value
            Me.RaisePropertyChanged("Info1")
        End Set
    End Property

    ''' <summary>
    ''' Info2 is the last element, Order 2; a new element added to this class would need Order 3 or
    ''' a renumbering to keep the sequence consistent.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property Info2() As String
        Get
            Return Me.info2Field
        End Get
        Set
            Me.info2Field = value
            Me.RaisePropertyChanged("Info2")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Shares the exact body of every other helper in this namespace; the argument is passed
    ''' through unchanged into PropertyChangedEventArgs.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
