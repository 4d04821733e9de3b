''' <summary>
''' Holds the data of one item inside a bundle article: identifiers, quantity, title, customs tariff
''' number, service type, binding and two price collections. It is plain state with one derived text
''' property. Preise is created on first read, while VorbestellerPreise stays Nothing until it is
''' assigned. Because of the Serializable attribute, binary serialization also writes both price
''' collections, so their type has to be serializable as well.
''' </summary>
<Serializable()> _
Public Class clsBundleArtikel
    Dim m_ID As String
    Dim m_HasEAN As Boolean
    Dim m_Artikelnummer As String
    ''' <summary>
    ''' The quantity is kept as text, not as a number.
    ''' </summary>
    Dim m_Anzahl As String
    Dim m_Titel As String
    Dim m_Zolltarifnummer As String
    Dim m_Leistungsart As BundleLeistungsArt
    Dim m_Einband As String
    Dim m_Preise As clsArtikelPreisCollection
    Dim m_VorbestellerPreise As clsArtikelPreisCollection
    Dim m_BundleArtikelident As Long = 0
    Public Property ID() As String
        Get
            Return m_ID
        End Get
        Set(ByVal value As String)
            m_ID = value
        End Set
    End Property
    Public Property HasEAN() As Boolean
        Get
            Return m_HasEAN
        End Get
        Set(ByVal value As Boolean)
            m_HasEAN = value
        End Set
    End Property

    Public Property Artikelnummer() As String
        Get
            Return m_Artikelnummer
        End Get
        Set(ByVal value As String)
            m_Artikelnummer = value
        End Set
    End Property

    Public Property Anzahl() As String
        Get
            Return m_Anzahl
        End Get
        Set(ByVal value As String)
            m_Anzahl = value
        End Set
    End Property

    Public Property Titel() As String
        Get
            Return m_Titel
        End Get
        Set(ByVal value As String)
            m_Titel = value
        End Set
    End Property

    Public Property Zolltarifnummer() As String
        Get
            Return m_Zolltarifnummer
        End Get
        Set(ByVal value As String)
            m_Zolltarifnummer = value
        End Set
    End Property
    Public Property Leistungsart() As BundleLeistungsArt
        Get
            Return m_Leistungsart
        End Get
        Set(ByVal value As BundleLeistungsArt)
            m_Leistungsart = value
        End Set
    End Property
    Public Property Einband() As String
        Get
            Return m_Einband
        End Get
        Set(ByVal Value As String)
            m_Einband = Value
        End Set
    End Property
    ''' <summary>
    ''' Maps the two listed BundleLeistungsArt values, BundleLeistungsArt.Dienstleitung and
    ''' Warenlieferung, to display text. Any other value gives an empty string.
    ''' </summary>
    Public ReadOnly Property LeistungsartText() As String
        Get
            Select Case m_Leistungsart
                Case BundleLeistungsArt.Dienstleitung
                    Return "Dienstleistung"
                Case BundleLeistungsArt.Warenlieferung
                    Return "Warenlieferung"
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    
    ''' <summary>
    ''' Created lazily, so reading Preise never returns Nothing. Assigning Nothing just makes the
    ''' next read create an empty collection again.
    ''' </summary>
    Public Property Preise() As clsArtikelPreisCollection
        Get
            If m_Preise Is Nothing Then m_Preise = New clsArtikelPreisCollection
            Return m_Preise
        End Get
        Set(ByVal value As clsArtikelPreisCollection)
            m_Preise = value
        End Set
    End Property
    ''' <summary>
    ''' Not created lazily like Preise, so callers must expect Nothing here.
    ''' </summary>
    Public Property VorbestellerPreise() As clsArtikelPreisCollection
        Get
            Return m_VorbestellerPreise
        End Get
        Set(ByVal value As clsArtikelPreisCollection)
            m_VorbestellerPreise = value
        End Set
    End Property
    Public Property BundleArtikelIdent() As Long
        Get
            Return m_BundleArtikelident

        End Get
        Set(ByVal value As Long)
            m_BundleArtikelident = value
        End Set
    End Property

End Class
