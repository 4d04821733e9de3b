''' <summary>
''' Stores the values as given. No price is derived from another here.
''' </summary>
Public Class clsPreisInfo
    Private dblEKNetto As Double
    Private dblVK As Double
    Private dblRabatt As Double
    Private bytMWST As Byte 'enthaelt den Index der MWst-Tab aus dem Hauptmodul.
    Private strWKZ As String 'enthaelt den WaehrungsKennzeichnenden String (z.Beisp. "EUR")

    '********************************************************************
    'Ueber die folgende Property laesst sich der Waehrungskennzeichende String bestimmen
    Public Property WKZ() As String
        Get
            Return strWKZ
        End Get
        Set(ByVal Value As String)
            strWKZ = Value
        End Set
    End Property
    '********************************************************************
    'Ueber die folgende Property wird der Rabatt festgelegt
    Public Property Rabatt() As Double
        Get
            Return dblRabatt
        End Get
        Set(ByVal Value As Double)
            dblRabatt = Value
        End Set
    End Property
    '********************************************************************
    'Ueber die folgende Property wird auf den Nettowert bezugnehmend zum Rabatt festgelegt
    Public Property EKNetto() As Double
        Get
            Return dblEKNetto
        End Get
        Set(ByVal Value As Double)
            dblEKNetto = Value
        End Set
    End Property
    '********************************************************************
    'Ueber die folgende Property wird der Verkaufspreis fuer die SQL-Verarbeitung als String returniert
    Public ReadOnly Property VKFürSQLString() As String
        Get
            ' Str always uses a period and puts a leading space before non-negative numbers, so VK
            ' 12.5 gives " 12.5".
            Return Replace(Str(VK), ",", ".")
        End Get
    End Property
    '********************************************************************
    'Ueber die folgende Property wird der Verkaufspreis festgelegt
    Public Property VK() As Double
        Get
            Return dblVK
        End Get
        Set(ByVal Value As Double)
            dblVK = Value
        End Set
    End Property
    '********************************************************************
    'Ueber die folgende Property wird die MWst-Art festgelegt
    Public Property MWST() As Byte
        Get
            Return bytMWST
        End Get
        Set(ByVal Value As Byte)
            bytMWST = Value
        End Set
    End Property

#Region "Konstruktoren"

    'Daten per Wert als Argumente geliefert.
    Public Sub New(ByVal EKNetto As Double, ByVal Rabatt As Double, ByVal VK As Double, ByVal MWSTArt As Byte, ByVal WKZ As String)
        ' Assignment goes through the properties, with no checks on range or sign.
        Me.EKNetto = EKNetto
        Me.Rabatt = Rabatt
        Me.VK = VK
        Me.MWST = MWSTArt
        Me.WKZ = WKZ
    End Sub

#End Region
End Class
