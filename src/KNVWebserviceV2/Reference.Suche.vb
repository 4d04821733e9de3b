' Declares the data classes that XmlSerializer maps to and from the search service's SOAP
' messages. ReadParamType carries reading settings: a handle, a pair of ULong record bounds, text
' flags, two nested selection objects and a repeatable list of extra values. SortierungType,
' KNVSucheType and SimpleTermType each hold only string XML attributes. ComplexTermType and
' QueryPartType refer to each other, so a query is a tree of parts joined two at a time. Each
' class keeps its values in private fields, and every setter stores the value and then raises
' PropertyChanged with the property's name, so bound views see each assignment.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace KNVWebserviceV2
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class ReadParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing fields start as Nothing or 0, and nothing here validates them; the serializer
        ''' reaches them only through the public properties below.
        ''' </summary>
        Private handleField As String
        
        ''' <summary>
        ''' ULong cannot be negative and, being a value type, has no Nothing state, so an unset
        ''' SatzVon is serialized as 0 instead of being left out; no SatzVonSpecified member is
        ''' declared here to suppress it.
        ''' </summary>
        Private satzVonField As ULong
        
        ''' <summary>
        ''' Nothing checks that SatzBis is at least SatzVon: with SatzVon = 20 and SatzBis = 1 both
        ''' values are still sent exactly as set.
        ''' </summary>
        Private satzBisField As ULong
        
        ''' <summary>
        ''' These flags are strings rather than Boolean, so whatever text the caller assigns is sent
        ''' verbatim, and Nothing drops the element from the message.
        ''' </summary>
        Private ohneDuplikateField As String
        
        Private neueWarengruppenField As String
        
        Private formatField As String
        
        Private auswahlMultimediaDatenField As MultimediaParamType
        
        Private auswahlWeitereDatenField As WeitereDatenParamType
        
        ''' <summary>
        ''' Held as a plain array, so adding one value means building a new, longer array and
        ''' assigning it through SonstigeWerte.
        ''' </summary>
        Private sonstigeWerteField() As ZusatzParamType
        
        ''' <summary>
        ''' Order fixes each element's position in the XML sequence, here 0 through 8. XmlSerializer
        ''' rejects a type in which only some serialized members carry Order, so a new element
        ''' property needs one as well. Unqualified Form writes child elements without the namespace
        ''' prefix.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Handle() As String
            Get
                Return Me.handleField
            End Get
            Set
                Me.handleField = value
                ' The event is raised on every assignment, even when the new value equals the old
                ' one.
                Me.RaisePropertyChanged("Handle")
            End Set
        End Property
        
        ''' <summary>
        ''' SatzVon is written second, after Handle, whatever order callers assign the properties
        ''' in.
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
        Public Property OhneDuplikate() As String
            Get
                Return Me.ohneDuplikateField
            End Get
            Set
                Me.ohneDuplikateField = value
                Me.RaisePropertyChanged("OhneDuplikate")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property NeueWarengruppen() As String
            Get
                Return Me.neueWarengruppenField
            End Get
            Set
                Me.neueWarengruppenField = value
                Me.RaisePropertyChanged("NeueWarengruppen")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property Format() As String
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
                Me.RaisePropertyChanged("Format")
            End Set
        End Property
        
        ''' <summary>
        ''' A nested object is serialized as its own child element; leaving it Nothing omits that
        ''' element entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property AuswahlMultimediaDaten() As MultimediaParamType
            Get
                Return Me.auswahlMultimediaDatenField
            End Get
            Set
                Me.auswahlMultimediaDatenField = value
                Me.RaisePropertyChanged("AuswahlMultimediaDaten")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property AuswahlWeitereDaten() As WeitereDatenParamType
            Get
                Return Me.auswahlWeitereDatenField
            End Get
            Set
                Me.auswahlWeitereDatenField = value
                Me.RaisePropertyChanged("AuswahlWeitereDaten")
            End Set
        End Property
        
        ''' <summary>
        ''' An explicit element name on an array property, without XmlArray, writes the items flat:
        ''' an array of two items becomes two sibling SonstigeWerte elements with no wrapper, and
        ''' Nothing or an empty array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SonstigeWerte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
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
        ''' Shared by every setter in this class; with no handler attached the setters still just
        ''' store their value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached. The string passed in must match the
        ''' property name exactly, because listeners look properties up by it; renaming a property
        ''' means updating its literal too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class SortierungType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Both fields map to XML attributes, not child elements, so their XML order is not
        ''' controlled.
        ''' </summary>
        Private feldField As String
        
        Private richtungField As String
        
        ''' <summary>
        ''' As an attribute, Feld appears on the element itself; when it is Nothing the attribute is
        ''' omitted instead of written empty.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Feld() As String
            Get
                Return Me.feldField
            End Get
            Set
                Me.feldField = value
                Me.RaisePropertyChanged("Feld")
            End Set
        End Property
        
        ''' <summary>
        ''' Richtung is free text; nothing limits it to a fixed set of values.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Richtung() As String
            Get
                Return Me.richtungField
            End Get
            Set
                Me.richtungField = value
                Me.RaisePropertyChanged("Richtung")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class KNVSucheType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Both values travel as attributes of one element, so this type has no child content of
        ''' its own.
        ''' </summary>
        Private suchwertField As String
        
        Private alternativenvorschlagenField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Suchwert() As String
            Get
                Return Me.suchwertField
            End Get
            Set
                Me.suchwertField = value
                Me.RaisePropertyChanged("Suchwert")
            End Set
        End Property
        
        ''' <summary>
        ''' A string, not a Boolean, so the caller chooses the exact text sent.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Alternativenvorschlagen() As String
            Get
                Return Me.alternativenvorschlagenField
            End Get
            Set
                Me.alternativenvorschlagenField = value
                Me.RaisePropertyChanged("Alternativenvorschlagen")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class ComplexTermType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Two part fields plus a joining string make this a binary node: each side is a
        ''' QueryPartType that can itself contain another ComplexTermType.
        ''' </summary>
        Private teilsuche1Field As QueryPartType
        
        Private teilsuche2Field As QueryPartType
        
        ''' <summary>
        ''' Verknuepfung is plain text; nothing here checks it or requires both parts to be set
        ''' before serializing.
        ''' </summary>
        Private verknuepfungField As String
        
        ''' <summary>
        ''' Elements are written in the order Teilsuche1, Teilsuche2, Verknuepfung. With two
        ''' simple-term parts and Verknuepfung set, the node gets three child elements in that
        ''' order, the first two each wrapping one SimpleTerm element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Teilsuche1() As QueryPartType
            Get
                Return Me.teilsuche1Field
            End Get
            Set
                Me.teilsuche1Field = value
                Me.RaisePropertyChanged("Teilsuche1")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Teilsuche2() As QueryPartType
            Get
                Return Me.teilsuche2Field
            End Get
            Set
                Me.teilsuche2Field = value
                Me.RaisePropertyChanged("Teilsuche2")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Verknuepfung() As String
            Get
                Return Me.verknuepfungField
            End Get
            Set
                Me.verknuepfungField = value
                Me.RaisePropertyChanged("Verknuepfung")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern as the other classes: a no-op without subscribers, and the name string must
        ''' match the property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class QueryPartType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The five fields are alternative contents of one part. Nothing enforces that only one is
        ''' set, and the serializer writes every non-Nothing member in Order 0 to 4.
        ''' </summary>
        Private simpleTermField As SimpleTermType
        
        Private teilSuchStringField As String
        
        Private queryHandleField As String
        
        Private datensatzNummerField As String
        
        ''' <summary>
        ''' This reference back to ComplexTermType allows nesting to any depth. The references must
        ''' form a tree, because a cycle cannot be serialized.
        ''' </summary>
        Private complexTermField As ComplexTermType
        
        ''' <summary>
        ''' With only SimpleTerm set, the part serializes to a single SimpleTerm child element, and
        ''' the other four are skipped because they are Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property SimpleTerm() As SimpleTermType
            Get
                Return Me.simpleTermField
            End Get
            Set
                Me.simpleTermField = value
                Me.RaisePropertyChanged("SimpleTerm")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property TeilSuchString() As String
            Get
                Return Me.teilSuchStringField
            End Get
            Set
                Me.teilSuchStringField = value
                Me.RaisePropertyChanged("TeilSuchString")
            End Set
        End Property
        
        ''' <summary>
        ''' QueryHandle and DatensatzNummer are strings, so any numeric content is sent as text
        ''' without conversion.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property QueryHandle() As String
            Get
                Return Me.queryHandleField
            End Get
            Set
                Me.queryHandleField = value
                Me.RaisePropertyChanged("QueryHandle")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property DatensatzNummer() As String
            Get
                Return Me.datensatzNummerField
            End Get
            Set
                Me.datensatzNummerField = value
                Me.RaisePropertyChanged("DatensatzNummer")
            End Set
        End Property
        
        ''' <summary>
        ''' ComplexTerm is last in the sequence, so a part with both a SimpleTerm and a ComplexTerm
        ''' writes the simple term first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property ComplexTerm() As ComplexTermType
            Get
                Return Me.complexTermField
            End Get
            Set
                Me.complexTermField = value
                Me.RaisePropertyChanged("ComplexTerm")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Partial Public Class SimpleTermType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Each of the four fields becomes an attribute of the SimpleTerm element, so an entire
        ''' leaf condition fits on one element.
        ''' </summary>
        Private suchfeldField As String
        
        Private suchwertField As String
        
        Private suchwert2Field As String
        
        Private suchartField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Suchfeld() As String
            Get
                Return Me.suchfeldField
            End Get
            Set
                Me.suchfeldField = value
                Me.RaisePropertyChanged("Suchfeld")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Suchwert() As String
            Get
                Return Me.suchwertField
            End Get
            Set
                Me.suchwertField = value
                Me.RaisePropertyChanged("Suchwert")
            End Set
        End Property
        
        ''' <summary>
        ''' Suchwert2 is optional on the wire: leaving it Nothing omits the attribute, while an
        ''' empty string writes it with no text.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Suchwert2() As String
            Get
                Return Me.suchwert2Field
            End Get
            Set
                Me.suchwert2Field = value
                Me.RaisePropertyChanged("Suchwert2")
            End Set
        End Property
        
        ''' <summary>
        ''' Suchart is plain text; any mode value is passed through unchecked.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Suchart() As String
            Get
                Return Me.suchartField
            End Get
            Set
                Me.suchartField = value
                Me.RaisePropertyChanged("Suchart")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern again: raised after the field is stored, so a handler reading the property
        ''' sees the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
