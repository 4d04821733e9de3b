' Holds parameter objects that XmlSerializer writes as XML elements. Each class is a plain set of
' fields, and its public properties are written in their declared Order. Array properties become
' repeated sibling elements with no wrapping element, and every child element is unqualified. Each
' setter stores the value and then raises PropertyChanged with the property's own name, with no
' validation and no check for an unchanged value. The classes do not call one another; each
' instance is filled through its setters and read back through its getters.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace KNVWebserviceV2
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class OLAParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Parameter object whose elements are written in the order Art, each OLAItem, Datenformat,
        ''' each SonstigeWerte. For example, two OLAItem entries, Datenformat left Nothing and one
        ''' SonstigeWerte entry give Art, OLAItem, OLAItem, SonstigeWerte, because a string member
        ''' holding Nothing is left out of the output.
        ''' </summary>
        Private artField As String
        
        ''' <summary>
        ''' Backing array for OLAItem. Each entry becomes its own OLAItem element directly under the
        ''' parent, and a Nothing or empty array writes no OLAItem element at all.
        ''' </summary>
        Private oLAItemField() As OLACallRecordType
        
        Private datenformatField As String
        
        Private sonstigeWerteField() As ZusatzParamType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Art() As String
            Get
                Return Me.artField
            End Get
            Set
                Me.artField = value
                ' The field is stored before the event fires, so a handler that reads Art back
                ' sees the new value. Assigning the same value again still raises the event,
                ' because old and new are never compared.
                Me.RaisePropertyChanged("Art")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("OLAItem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property OLAItem() As OLACallRecordType()
            Get
                ' The getter returns the array itself. Changing one of its elements in place
                ' bypasses the setter and raises no PropertyChanged, so listeners only hear about
                ' a newly assigned array.
                Return Me.oLAItemField
            End Get
            Set
                Me.oLAItemField = value
                Me.RaisePropertyChanged("OLAItem")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Datenformat() As String
            Get
                Return Me.datenformatField
            End Get
            Set
                Me.datenformatField = value
                ' The literal must stay identical to the property name, since listeners match on
                ' this string.
                Me.RaisePropertyChanged("Datenformat")
            End Set
        End Property
        
        '''<remarks/>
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
        
        ''' <summary>
        ''' Satisfies INotifyPropertyChanged. When no handler is attached, RaiseEvent does nothing,
        ''' so the setters behave the same with or without listeners.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Single point through which every setter in this class reports. A rename of a property
        ''' that leaves its literal unchanged makes listeners filtering on the name silently miss
        ''' its updates.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class GetMultimediaInfoParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Parameter object written as Sprache, Datenbank, then each SonstigeWerte entry. Here
        ''' Datenbank is one string element, whereas RegisterParamType repeats Datenbank as an
        ''' array.
        ''' </summary>
        Private spracheField As String
        
        Private datenbankField As String
        
        Private sonstigeWerteField() As ZusatzParamType
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Datenbank() As String
            Get
                Return Me.datenbankField
            End Get
            Set
                Me.datenbankField = value
                ' Same store-then-notify order as every other setter, so handlers always read the
                ' value just assigned.
                Me.RaisePropertyChanged("Datenbank")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("SonstigeWerte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property SonstigeWerte() As ZusatzParamType()
            Get
                ' Returns the shared array reference; in-place edits of its entries raise no
                ' event.
                Return Me.sonstigeWerteField
            End Get
            Set
                Me.sonstigeWerteField = value
                Me.RaisePropertyChanged("SonstigeWerte")
            End Set
        End Property
        
        ''' <summary>
        ''' Each class declares its own event and raiser because none of them inherits a common base
        ''' beyond Object. Changes to this pattern have to be repeated in every class.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetFilterListParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Parameter object written as idFilterGruppe, Sprache, then each SonstigeWerte entry. Its
        ''' attributes are listed in a different order from the other classes, which has no effect
        ''' on serialization.
        ''' </summary>
        Private idFilterGruppeField As String
        
        Private spracheField As String
        
        Private sonstigeWerteField() As ZusatzParamType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property idFilterGruppe() As String
            Get
                Return Me.idFilterGruppeField
            End Get
            Set
                Me.idFilterGruppeField = value
                ' The name string keeps the property's lowercase first letter. Changing its case
                ' here alone would make listeners comparing names exactly miss the update.
                Me.RaisePropertyChanged("idFilterGruppe")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Sprache() As String
            Get
                Return Me.spracheField
            End Get
            Set
                Me.spracheField = value
                Me.RaisePropertyChanged("Sprache")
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
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class RegisterParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing array for Datenbank. Each string becomes its own Datenbank element, so two
        ''' entries yield two consecutive Datenbank elements ahead of RegisterFeld.
        ''' </summary>
        Private datenbankField() As String
        
        Private registerFeldField As String
        
        Private startWertField As String
        
        ''' <summary>
        ''' Anzahl is a ULong value type, so it is always written, as 0 when never set, and no
        ''' companion member exists to leave it out. Its range is 0 to 18446744073709551615. Under
        ''' Option Strict Off, assigning a negative Long compiles but throws OverflowException at
        ''' run time while Visual Basic's default overflow checking is on.
        ''' </summary>
        Private anzahlField As ULong
        
        Private richtungField As String
        
        Private sonstigeWerteField() As ZusatzParamType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Datenbank", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Datenbank() As String()
            Get
                Return Me.datenbankField
            End Get
            Set
                Me.datenbankField = value
                Me.RaisePropertyChanged("Datenbank")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property RegisterFeld() As String
            Get
                ' Nothing here restricts RegisterFeld; any string, including Nothing, is accepted.
                ' Nothing drops the element from the output.
                Return Me.registerFeldField
            End Get
            Set
                Me.registerFeldField = value
                Me.RaisePropertyChanged("RegisterFeld")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property StartWert() As String
            Get
                Return Me.startWertField
            End Get
            Set
                Me.startWertField = value
                Me.RaisePropertyChanged("StartWert")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Anzahl() As ULong
            Get
                Return Me.anzahlField
            End Get
            Set
                Me.anzahlField = value
                ' Raised even when the assigned number equals the stored one, since the setter
                ' does not compare.
                Me.RaisePropertyChanged("Anzahl")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property Richtung() As String
            Get
                Return Me.richtungField
            End Get
            Set
                Me.richtungField = value
                Me.RaisePropertyChanged("Richtung")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("SonstigeWerte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property SonstigeWerte() As ZusatzParamType()
            Get
                ' Written last, after Richtung, because its Order is the highest in this class at
                ' 5.
                Return Me.sonstigeWerteField
            End Get
            Set
                Me.sonstigeWerteField = value
                Me.RaisePropertyChanged("SonstigeWerte")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Identical to the raiser in the other classes; the sender passed is always this
            ' instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class WeitereDatenParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Parameter object written as Empfehlungen, Varianten, then each Sonstiges entry. Unlike
        ''' the other classes it has no SonstigeWerte array, and its repeated member holds plain
        ''' strings.
        ''' </summary>
        Private empfehlungenField As String
        
        Private variantenField As String
        
        Private sonstigesField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Empfehlungen() As String
            Get
                Return Me.empfehlungenField
            End Get
            Set
                Me.empfehlungenField = value
                ' Store-then-notify order matches the rest of the file; no trimming or checking of
                ' the string happens.
                Me.RaisePropertyChanged("Empfehlungen")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Varianten() As String
            Get
                Return Me.variantenField
            End Get
            Set
                Me.variantenField = value
                Me.RaisePropertyChanged("Varianten")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Sonstiges", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Sonstiges() As String()
            Get
                ' The getter returns the array itself; replacing an entry in place leaves
                ' listeners uninformed.
                Return Me.sonstigesField
            End Get
            Set
                Me.sonstigesField = value
                Me.RaisePropertyChanged("Sonstiges")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Reports whichever name the setter passes, without checking that a property of that
            ' name exists.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class MultimediaParamType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Parameter object made of one string and three string arrays. It is written as
        ''' mmDatenLiefern, then all mmTypFilter, then all mmVarianteFilter, then all mmRangFilter
        ''' elements. For example, two mmTypFilter entries and one mmRangFilter entry give three
        ''' elements after mmDatenLiefern, and the Order values keep the filter groups from
        ''' interleaving.
        ''' </summary>
        Private mmDatenLiefernField As String
        
        ''' <summary>
        ''' Every serialized member in these classes carries an explicit Order. XmlSerializer
        ''' rejects a type in which only some members have one, so any new property needs an Order
        ''' as well, above 3 here to keep the current sequence.
        ''' </summary>
        Private mmTypFilterField() As String
        
        Private mmVarianteFilterField() As String
        
        Private mmRangFilterField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property mmDatenLiefern() As String
            Get
                Return Me.mmDatenLiefernField
            End Get
            Set
                Me.mmDatenLiefernField = value
                ' The literal matches the property name exactly, lowercase prefix included.
                Me.RaisePropertyChanged("mmDatenLiefern")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("mmTypFilter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property mmTypFilter() As String()
            Get
                Return Me.mmTypFilterField
            End Get
            Set
                Me.mmTypFilterField = value
                ' Only a whole new array reaches this setter; edits to entries of the existing one
                ' do not.
                Me.RaisePropertyChanged("mmTypFilter")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("mmVarianteFilter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property mmVarianteFilter() As String()
            Get
                Return Me.mmVarianteFilterField
            End Get
            Set
                Me.mmVarianteFilterField = value
                ' Same store-then-notify order as the neighbouring setters.
                Me.RaisePropertyChanged("mmVarianteFilter")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("mmRangFilter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property mmRangFilter() As String()
            Get
                Return Me.mmRangFilterField
            End Get
            Set
                Me.mmRangFilterField = value
                ' Raised after storing, with no comparison against the previous array.
                Me.RaisePropertyChanged("mmRangFilter")
            End Set
        End Property
        
        ''' <summary>
        ''' Implements INotifyPropertyChanged for this class alone; handlers attached here see only
        ''' this instance's changes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Creates a new PropertyChangedEventArgs on every call, even when no handler is
            ' listening.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
