' Defines the XML data shapes a search web service returns: search answers with clustered facets,
' and typing suggestions. XmlSerializer maps each public property to an element in the sequence
' its Order value gives, both when reading a response into these objects and when writing them
' back. QueryResponseType is the root of a search answer: its ClusterDaten holds a
' ClusterDataType, whose Cluster array holds ClusterHeaderType entries, each with a Werte array of
' ClusterNodeType entries. SuggestResponseType is a separate root holding word suggestions and
' SuggestTitleType entries. Every class keeps its values in private fields and raises
' PropertyChanged from each setter, and no class checks or transforms the values it holds.
Namespace KNVWebserviceV2

    ''' <summary>
    ''' Only the type itself is placed in the service namespace, while every element below is
    ''' Unqualified, so child elements are written without a namespace prefix. DebuggerStepThrough
    ''' makes the debugger step over these accessors. ClusterNodeType is one value inside a cluster
    ''' and is reached through ClusterHeaderType.Werte.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class ClusterNodeType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Each backing field is read and written only through its property, so the setter's
        ''' PropertyChanged call is the single place a change is announced.
        ''' </summary>
        Private codeField As String

        Private anzeigeNameField As String

        ''' <summary>
        ''' Treffer, Ebene and WeitereEbeneVorhanden are held as text, not as numbers or flags; code
        ''' that counts, compares or branches on them must parse them first. An element missing from
        ''' the XML leaves its field Nothing.
        ''' </summary>
        Private trefferField As String

        Private ebeneField As String

        Private weitereEbeneVorhandenField As String

        ''' <summary>
        ''' lfdNummer is a ULong with no Specified companion, so it is always written, as 0 when
        ''' never set, and an absent element reads back as 0.
        ''' </summary>
        Private lfdNummerField As ULong

        ''' <summary>
        ''' Order fixes the element sequence on write and the sequence expected on read. Once any
        ''' member of a type uses Order, XmlSerializer requires it on every element member, so a new
        ''' element property here needs its own Order, for example 6 after lfdNummer.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
                ' The setter raises the event even when the new value equals the old one. The
                ' string must match the property name exactly, so renaming a property means
                ' updating this string, or bound listeners miss the change.
                Me.RaisePropertyChanged("Code")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property AnzeigeName() As String
            Get
                Return Me.anzeigeNameField
            End Get
            Set
                Me.anzeigeNameField = value
                Me.RaisePropertyChanged("AnzeigeName")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Treffer() As String
            Get
                Return Me.trefferField
            End Get
            Set
                Me.trefferField = value
                Me.RaisePropertyChanged("Treffer")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Ebene() As String
            Get
                Return Me.ebeneField
            End Get
            Set
                Me.ebeneField = value
                Me.RaisePropertyChanged("Ebene")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property WeitereEbeneVorhanden() As String
            Get
                Return Me.weitereEbeneVorhandenField
            End Get
            Set
                Me.weitereEbeneVorhandenField = value
                Me.RaisePropertyChanged("WeitereEbeneVorhanden")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property lfdNummer() As ULong
            Get
                Return Me.lfdNummerField
            End Get
            Set
                Me.lfdNummerField = value
                Me.RaisePropertyChanged("lfdNummer")
            End Set
        End Property

        ''' <summary>
        ''' Implementing INotifyPropertyChanged lets data binding pick up each setter's notice
        ''' without polling.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so properties set during
            ' deserialization, before anyone subscribes, notify no one.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' ClusterHeaderType describes one cluster: its own code, name, counts and level, plus the list
    ''' of its values in Werte.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class ClusterHeaderType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Typ, like lfdNummer, has no Specified partner and is always written, 0 by default.
        ''' </summary>
        Private typField As ULong

        ''' <summary>
        ''' Code, AnzeigeName, Treffer, Ebene and lfdNummer repeat the fields of ClusterNodeType,
        ''' but the two classes share no base type, so a change to one shape has to be copied to the
        ''' other by hand.
        ''' </summary>
        Private codeField As String

        Private anzeigeNameField As String

        Private trefferField As String

        Private ebeneField As String

        Private lfdNummerField As ULong

        Private inSucheBenutztField As Boolean

        ''' <summary>
        ''' Paired with inSucheBenutztField by the XxxSpecified naming rule XmlSerializer
        ''' recognises: when False the InSucheBenutzt element is left out on write, and on read it
        ''' becomes True only if the element was present. This lets a False flag be told apart from
        ''' a missing one.
        ''' </summary>
        Private inSucheBenutztFieldSpecified As Boolean

        Private werteField() As ClusterNodeType

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Typ() As ULong
            Get
                Return Me.typField
            End Get
            Set
                Me.typField = value
                Me.RaisePropertyChanged("Typ")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
                Me.RaisePropertyChanged("Code")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property AnzeigeName() As String
            Get
                Return Me.anzeigeNameField
            End Get
            Set
                Me.anzeigeNameField = value
                Me.RaisePropertyChanged("AnzeigeName")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Treffer() As String
            Get
                Return Me.trefferField
            End Get
            Set
                Me.trefferField = value
                Me.RaisePropertyChanged("Treffer")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property Ebene() As String
            Get
                Return Me.ebeneField
            End Get
            Set
                Me.ebeneField = value
                Me.RaisePropertyChanged("Ebene")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property lfdNummer() As ULong
            Get
                Return Me.lfdNummerField
            End Get
            Set
                Me.lfdNummerField = value
                Me.RaisePropertyChanged("lfdNummer")
            End Set
        End Property

        ''' <summary>
        ''' Setting InSucheBenutzt alone does not make it serialize; InSucheBenutztSpecified must
        ''' also be True, otherwise the element is dropped whatever its value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property InSucheBenutzt() As Boolean
            Get
                Return Me.inSucheBenutztField
            End Get
            Set
                Me.inSucheBenutztField = value
                Me.RaisePropertyChanged("InSucheBenutzt")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag itself out of the XML; it only steers whether InSucheBenutzt
        ''' is emitted.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InSucheBenutztSpecified() As Boolean
            Get
                Return Me.inSucheBenutztFieldSpecified
            End Get
            Set
                Me.inSucheBenutztFieldSpecified = value
                Me.RaisePropertyChanged("InSucheBenutztSpecified")
            End Set
        End Property

        ''' <summary>
        ''' A named XmlElement on an array writes each ClusterNodeType as its own sibling Werte
        ''' element with no wrapper, and Nothing or an empty array writes none. Changing items
        ''' inside the array does not raise PropertyChanged; only assigning a new array does.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Werte", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property Werte() As ClusterNodeType()
            Get
                Return Me.werteField
            End Get
            Set
                Me.werteField = value
                Me.RaisePropertyChanged("Werte")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' ClusterDataType groups all clusters of one search answer with two free-text fields and is
    ''' reached through QueryResponseType.ClusterDaten.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class ClusterDataType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private clusterField() As ClusterHeaderType

        ''' <summary>
        ''' Info1 and Info2 are plain strings with no format enforced here; they are passed through
        ''' untouched.
        ''' </summary>
        Private info1Field As String

        Private info2Field As String

        ''' <summary>
        ''' Each ClusterHeaderType is written as a repeated Cluster element directly under this
        ''' type's element, with no list element around them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Cluster", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Cluster() As ClusterHeaderType()
            Get
                Return Me.clusterField
            End Get
            Set
                Me.clusterField = value
                Me.RaisePropertyChanged("Cluster")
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

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' QueryResponseType is the root of a search answer: a handle, the hit records, the total,
    ''' descriptions of the search and sort, the cluster tree and suggestions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class QueryResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private handleField As String

        ''' <summary>
        ''' Hits are written as repeated Ergebnis elements of type DBTreffer. TrefferGesamt is a
        ''' separate value and is not computed from this array's length.
        ''' </summary>
        Private ergebnisField() As DBTreffer

        Private trefferGesamtField As ULong

        ''' <summary>
        ''' Works like inSucheBenutztFieldSpecified: a TrefferGesamt of 0 is written only when this
        ''' is True, and on read it shows whether a total was sent at all.
        ''' </summary>
        Private trefferGesamtFieldSpecified As Boolean

        Private ausgefuehrteSucheField As String

        Private sortierungInfoField As String

        Private clusterDatenField As ClusterDataType

        Private suchVorschlaegeField As AltDataType

        ''' <summary>
        ''' textField holds character data lying directly inside the response element rather than
        ''' inside a child element.
        ''' </summary>
        Private textField() As String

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

        <System.Xml.Serialization.XmlElementAttribute("Ergebnis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Ergebnis() As DBTreffer()
            Get
                Return Me.ergebnisField
            End Get
            Set
                Me.ergebnisField = value
                Me.RaisePropertyChanged("Ergebnis")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property TrefferGesamt() As ULong
            Get
                Return Me.trefferGesamtField
            End Get
            Set
                Me.trefferGesamtField = value
                Me.RaisePropertyChanged("TrefferGesamt")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TrefferGesamtSpecified() As Boolean
            Get
                Return Me.trefferGesamtFieldSpecified
            End Get
            Set
                Me.trefferGesamtFieldSpecified = value
                Me.RaisePropertyChanged("TrefferGesamtSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property AusgefuehrteSuche() As String
            Get
                Return Me.ausgefuehrteSucheField
            End Get
            Set
                Me.ausgefuehrteSucheField = value
                Me.RaisePropertyChanged("AusgefuehrteSuche")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property SortierungInfo() As String
            Get
                Return Me.sortierungInfoField
            End Get
            Set
                Me.sortierungInfoField = value
                Me.RaisePropertyChanged("SortierungInfo")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property ClusterDaten() As ClusterDataType
            Get
                Return Me.clusterDatenField
            End Get
            Set
                Me.clusterDatenField = value
                Me.RaisePropertyChanged("ClusterDaten")
            End Set
        End Property

        ''' <summary>
        ''' Like ClusterDaten, this stays Nothing when the service sends no SuchVorschlaege element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property SuchVorschlaege() As AltDataType
            Get
                Return Me.suchVorschlaegeField
            End Get
            Set
                Me.suchVorschlaegeField = value
                Me.RaisePropertyChanged("SuchVorschlaege")
            End Set
        End Property

        ''' <summary>
        ''' XmlText on a String array gathers the text nodes between child elements; each separate
        ''' run of text becomes one entry, and element content is not included. It is text content,
        ''' not an element, so Order does not apply to it.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Text() As String()
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
                Me.RaisePropertyChanged("Text")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' SuggestTitleType is one title suggestion: author, title, document number and assortment, all
    ''' kept as text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class SuggestTitleType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private autorField As String

        Private titelField As String

        ''' <summary>
        ''' Dokumentennummer is a String, so the value is stored exactly as sent, with no numeric
        ''' conversion.
        ''' </summary>
        Private dokumentennummerField As String

        Private sortimentField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Autor() As String
            Get
                Return Me.autorField
            End Get
            Set
                Me.autorField = value
                Me.RaisePropertyChanged("Autor")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Titel() As String
            Get
                Return Me.titelField
            End Get
            Set
                Me.titelField = value
                Me.RaisePropertyChanged("Titel")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Dokumentennummer() As String
            Get
                Return Me.dokumentennummerField
            End Get
            Set
                Me.dokumentennummerField = value
                Me.RaisePropertyChanged("Dokumentennummer")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Sortiment() As String
            Get
                Return Me.sortimentField
            End Get
            Set
                Me.sortimentField = value
                Me.RaisePropertyChanged("Sortiment")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' SuggestResponseType holds the answer to a suggestion request: the Eingabe text, plain word
    ''' suggestions and title suggestions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pcbis.de/")>  _
    Public Class SuggestResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private eingabeField As String

        ''' <summary>
        ''' Both arrays are flattened: each entry becomes its own Wortvorschlag or Titelvorschlag
        ''' element with no surrounding list element.
        ''' </summary>
        Private wortvorschlagField() As String

        Private titelvorschlagField() As SuggestTitleType

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Eingabe() As String
            Get
                Return Me.eingabeField
            End Get
            Set
                Me.eingabeField = value
                Me.RaisePropertyChanged("Eingabe")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("Wortvorschlag", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Wortvorschlag() As String()
            Get
                Return Me.wortvorschlagField
            End Get
            Set
                Me.wortvorschlagField = value
                Me.RaisePropertyChanged("Wortvorschlag")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("Titelvorschlag", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Titelvorschlag() As SuggestTitleType()
            Get
                Return Me.titelvorschlagField
            End Get
            Set
                Me.titelvorschlagField = value
                Me.RaisePropertyChanged("Titelvorschlag")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so a subclass can announce properties it adds; the name string is passed to
        ''' listeners unchanged.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
