''' <summary>
''' Holds one article price as a serializable value: a currency code string, a gross selling price,
''' a VAT type, a price-binding flag and the date from which the price applies. The constructors
''' form a chain in which each longer overload calls the next shorter one and then sets one more
''' field, so the five-argument form fills everything. Fields that a shorter constructor leaves out
''' keep their defaults: NichtDefiniert for the VAT type, False for the binding flag and the zero
''' Date value for the start date. The properties assign and return without checks, so negative
''' prices or an empty currency pass through unchanged.
''' </summary>
<Serializable()> Public Class clsArtikelPreis
    Private strWKZ As String = ""
    Private dblVK As Double
    Private typMWST As TypMWSTArt = TypMWSTArt.NichtDefiniert
    Private blnPreisbindung As Boolean
    Private datGültigAb As Date

    Public Property WKZ() As String
        Get
            Return strWKZ
        End Get
        Set(ByVal value As String)
            strWKZ = value
        End Set
    End Property
    Public Property VKBrutto() As Double
        Get
            Return dblVK
        End Get
        Set(ByVal value As Double)
            dblVK = value
        End Set
    End Property
    Public Property MWSTArt() As TypMWSTArt
        Get
            Return typMWST
        End Get
        Set(ByVal value As TypMWSTArt)
            typMWST = value
        End Set
    End Property
    Public Property Preisbindung() As Boolean
        Get
            Return blnPreisbindung
        End Get
        Set(ByVal value As Boolean)
            blnPreisbindung = value
        End Set
    End Property
    Public Property PreisGültigAb() As Date
        Get
            Return datGültigAb
        End Get
        Set(ByVal value As Date)
            datGültigAb = value
        End Set
    End Property

    Public Sub New(ByVal VK As Double, ByVal WKZ As String)
        MyBase.New()
        strWKZ = WKZ
        dblVK = VK
    End Sub
    Public Sub New(ByVal VK As Double, ByVal WKZ As String, ByVal MWST As TypMWSTArt)
        Me.New(VK, WKZ)
        typMWST = MWST
    End Sub
    Public Sub New(ByVal VK As Double, ByVal WKZ As String, ByVal MWST As TypMWSTArt, ByVal preisgebunden As Boolean)
        Me.New(VK, WKZ, MWST)
        Me.Preisbindung = preisgebunden

    End Sub
    Public Sub New(ByVal VK As Double, ByVal WKZ As String, ByVal MWST As TypMWSTArt, ByVal preisgebunden As Boolean, ByVal PreisGültigAbDem As Date)
        Me.New(VK, WKZ, MWST, preisgebunden)
        datGültigAb = PreisGültigAbDem
    End Sub
End Class
