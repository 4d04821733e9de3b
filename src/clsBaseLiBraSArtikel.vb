' Holds one book article record in memory as the object that importers fill, plus a few routines
' that write its extra data to SQL Server. The main price (currency, VK, purchase price, discount,
' VAT code) lives in a single clsPreisInfo and is exposed through delegating properties. AddPreis
' collects every supplied price and promotes one of them to be the main price. Additional EANs and
' the collected prices are kept in VB Collections and written by WeitereISBNSpeichern and
' SonstPreisSpeichern, which both key their rows on Artikelident, so that value has to be set
' first. VKBerechnen converts the main VK with a per-currency factor from a rate table, and the
' SonstPreis_* methods form a 1-based cursor over the collected prices.
Imports System.Data.SqlClient

Public Class clsBaseLiBraSArtikel

    ''' <summary>
    ''' Backs WKZ, VK, EKNetto, Rabatt and MWST. Init replaces it with a new instance built from
    ''' zeros and an empty currency, which resets all five.
    ''' </summary>
    Private objPreis As New clsPreisInfo(0, 0, 0, 0, "")
    Private intArtikelident As Integer
    Private strTitel As String
    Private strUntertitel As String
    Private strMatchcode As String
    Private strAutor As String

    Private strEinband As String
    Private strWarGrIndex As String
    Private strWarengruppe As String
    Private strTitelNr As String
    Private strErscheinung As String
    Private blnPreisbindung As Boolean
    Private dblPreis As Double
    Private strPreisInfo As String
    Private strBarsortiment As String
    ''' <summary>
    ''' Exposed through EAN. Init clears this object's Value in place instead of creating a new one,
    ''' so a clsEAN handed in through the EAN setter is emptied as well.
    ''' </summary>
    Private strISBN As New clsEAN("")
    Private strBestellNr As String
    Private strReihe As String
    Private strBandNr As String
    Private strVerlag As String
    Private strMeldeschlüssel As String
    Private strAuflage As String
    Private dblGewicht As Double
    Private strDokumentNr As String
    Private strDokumentNr_Kopf As String
    Private strUmbreitNr As String
    Private strLibriNr As String
    Private strKNONr As String
    Private strKOENr As String
    Private strZusatztext As String
    Private dblMinBestand As Double
    Private dblMaxBestand As Double
    Private blnSkontoFähig As Boolean
    Private strVerpackEinh As String
    Private dblVerpackMenge As Double
    Private strVerlagsVKN As String
    Private strVerlagStrasse As String
    Private strVerlagPLZ As String
    Private strVerlagOrt As String
    Private strVerlagTelefon As String
    Private strVerlagFax As String
    Private strVerlagEmail As String
    Private strVerlagStammNr As String
    Private bytAnzahlWeitereISBN As Byte
    Private lngLibrasLieferantNr As String
    Private strVLBID As String
    Private strVLBVerlagID As String
    Private blnIsBundleArtikel As Boolean = False
    ''' <summary>
    ''' 1-based position of the SonstPreis cursor. It starts at 0 and Init does not reset it, so
    ''' SonstPreis_MoveFirst has to run before reading.
    ''' </summary>
    Private intAktSonstPreis As Short
    ''' <summary>
    ''' Holds every price passed to AddPreis, in insertion order, including the one promoted to the
    ''' main price.
    ''' </summary>
    Private objSonstPreise As Collection
    Private objWeitereISBN As Collection
    Private objVerlagdaten As clsLibraSBaseAdresse
    Private objVerlagInfo As Collection
    Private objSchlagworte As clsBaseCollection
    Private objBundleArtikel As clsBundleCollection

    Sub New()
        Init()
    End Sub
    ''' <summary>
    ''' Resets the descriptive fields and recreates the three collections. Artikelident, the
    ''' publisher address, keywords, bundle data and the SonstPreis cursor keep their values.
    ''' Preisbindung is reset to True, not False.
    ''' </summary>
    Public Sub Init()
        objPreis = New clsPreisInfo(0, 0, 0, 0, "")
        strTitel = ""
        strUntertitel = ""
        strMatchcode = ""
        strAutor = ""
        strEinband = ""
        strWarGrIndex = ""
        strWarengruppe = ""
        strTitelNr = ""
        strErscheinung = ""
        blnPreisbindung = True
        dblPreis = 0
        strPreisInfo = ""
        strBarsortiment = ""
        strISBN.Value = ""
        strBestellNr = ""
        strReihe = ""
        strBandNr = ""
        strVerlag = ""
        strMeldeschlüssel = ""
        strAuflage = ""
        dblGewicht = 0
        strDokumentNr = ""
        strDokumentNr_Kopf = ""
        strUmbreitNr = ""
        strLibriNr = ""
        strKNONr = ""
        strKOENr = ""
        strZusatztext = ""
        dblMinBestand = 0
        dblMaxBestand = 0
        blnSkontoFähig = False
        strVerpackEinh = ""
        dblVerpackMenge = 0
        objSonstPreise = New Collection
        objWeitereISBN = New Collection
        objVerlagInfo = New Collection
        strVerlagsVKN = ""
        strVerlagEmail = ""
        strVerlagFax = ""
        strVerlagOrt = ""
        strVerlagPLZ = ""
        strVerlagStrasse = ""
        strVerlagTelefon = ""
        strVerlagStammNr = ""
        lngLibrasLieferantNr = 0
        strVLBID = ""
        strVLBVerlagID = ""
    End Sub
    ''' <summary>
    ''' Nr is 1-based, as in any VB Collection. An index outside 1 to AnzahlWeitereISBN throws
    ''' inside Item and is turned into an empty string; for example, with two EANs stored, Nr 0 or 3
    ''' returns "".
    ''' </summary>
    Public Function WeitereISBN(ByVal Nr As Integer) As String
        Try
            WeitereISBN = objWeitereISBN.Item(Nr)
        Catch ex As Exception
            WeitereISBN = ""
        End Try
    End Function
    ''' <summary>
    ''' Writes one Artikel_EAN row per additional EAN under the current Artikelident, with hyphens
    ''' stripped, so "12-34" is stored as "1234". The first failing insert ends the loop without any
    ''' message, and rows already inserted stay in the table.
    ''' </summary>
    Public Sub WeitereISBNSpeichern(ByVal objCon As SqlClient.SqlConnection)
        Dim z As Integer
        Dim objAdoCom As New SqlClient.SqlCommand
        objAdoCom.Connection = objCon
        objAdoCom.CommandType = CommandType.Text
        Try
            For z = 1 To objWeitereISBN.Count
                objAdoCom.CommandText = "INSERT Artikel_EAN(Artikelident,EAN) VALUES(" & Artikelident & ",@EAN)"
                ' The same command object is reused for every row, so its parameter list is
                ' emptied before @EAN is added again.
                objAdoCom.Parameters.Clear()
                objAdoCom.Parameters.AddWithValue("@EAN", If(Replace(objWeitereISBN.Item(z), "-", ""), ""))
                objAdoCom.ExecuteNonQuery()
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the main VK multiplied by the currency's FaktorNachEuro and by
    ''' GlobalVar.GetMwstFaktor for MWST, rounded to two places. An empty, "€" or "EURO" currency is
    ''' looked up as "EUR"; any other code is trimmed and upper-cased. With a factor of exactly 1
    ''' the VK comes back unchanged, without the VAT factor. A missing rate row or any exception
    ''' also yields the plain VK. Example: VK 10, factor 1.5 and a VAT factor of 1.07 give 16.05.
    ''' </summary>
    Public Function VKBerechnen(ByVal objCon As SqlClient.SqlConnection) As Double
        Dim strWKZ As String = ""
        Select Case UCase(Trim(WKZ))

            Case Nothing, ""
                strWKZ = "EUR"
            Case "EUR", "€", "EURO"
                strWKZ = "EUR"

            Case Else
                strWKZ = UCase(Trim(WKZ))
        End Select

        Dim ds As DataSet
        Dim row As DataRow
        Dim ret As Double
        Try
            ' Single quotes in the code are doubled because the value is concatenated into the SQL
            ' text.
            ds = OpenRecordset("SELECT FaktorNachEuro FROM Umrechnungskurse_SQL WHERE WKZ = '" & Replace(strWKZ, "'", "''") & "'", objCon)
            If ds.Tables(0).Rows.Count > 0 Then
                row = ds.Tables(0).Rows(0)
                ' Only the first returned row is read, so if a currency code has several rows,
                ' that first one decides.
                If row("FaktorNachEuro") = 1 Then
                    VKBerechnen = VK
                    Exit Function
                Else
                    ret = 0
                    ret = VK * row("FaktorNachEuro")

                    ret = ret * GlobalVar.GetMwstFaktor(MWST, True)


                    row = Nothing
                    ds = Nothing

                    ' Math.Round with two digits and no mode argument rounds halves to even,
                    ' applied to the binary double value.
                    Return System.Math.Round(ret, 2)
                End If
            End If
        Catch ex As Exception

        End Try
        VKBerechnen = VK
    End Function
    ''' <summary>
    ''' Stores each collected price with a VK above 0 in Artikel_PreiseFremdWährung, and does
    ''' nothing while Artikelident is 0. A missing currency row is inserted. An existing row is
    ''' updated only when its Preis differs and NichtÜberschreiben is not set. Currency codes longer
    ''' than three characters are skipped in both cases. Unlike WeitereISBNSpeichern, database
    ''' errors are not caught here and reach the caller. Example: CHF 20 against a stored 18 is
    ''' updated to 20, but stays 18 if NichtÜberschreiben is set.
    ''' </summary>
    Public Sub SonstPreisSpeichern(ByVal objCon As SqlClient.SqlConnection)
        Dim z As Integer
        Dim objAdoCom As New SqlClient.SqlCommand
        Dim objPreisInfo As clsPreisInfo
        Dim row As DataRow
        Dim objAdoadapter As New SqlClient.SqlDataAdapter
        Dim ds As DataSet
        If Not intArtikelident = 0 Then
            objAdoCom.Connection = objCon
            objAdoCom.CommandType = CommandType.Text
            ' The collection also contains the price AddPreis promoted to the main price, so a EUR
            ' price is written to this table too.
            For z = 1 To objSonstPreise.Count
                objPreisInfo = objSonstPreise.Item(z)
                If objPreisInfo.VK > 0 Then
                    ' The existence check runs once per price, so two collected prices with the
                    ' same WKZ hit the same row: the first inserts it and the second may then
                    ' update it.
                    ds = OpenRecordset("SELECT * FROM Artikel_PreiseFremdWährung WHERE Artikelident=" & intArtikelident & " AND WKZ='" & Replace(objPreisInfo.WKZ, "'", "''") & "'", objCon)
                    If ds.Tables(0).Rows.Count = 0 Then
                        'Nix da Anlegen
                        If Len(objPreisInfo.WKZ) <= 3 Then
                            objAdoCom.CommandText = "INSERT INTO Artikel_PreiseFremdWährung(Artikelident,WKZ,Preis) VALUES(" & intArtikelident & ",@WKZ,@Preis)"
                            objAdoCom.Parameters.Clear()
                            objAdoCom.Parameters.AddWithValue("@WKZ", If(objPreisInfo.WKZ, ""))
                            objAdoCom.Parameters.AddWithValue("@Preis", If(objPreisInfo.VKFürSQLString, ""))
                            objAdoCom.ExecuteNonQuery()
                        End If

                    Else
                        'Da Updaten
                        row = ds.Tables(0).Rows(0)
                        ' VB And does not short-circuit, so all three conditions are evaluated
                        ' every time.
                        If row.Item("Preis") <> objPreisInfo.VK And Not row.Item("NichtÜberschreiben") _
                                  And Len(objPreisInfo.WKZ) <= 3 Then

                            objAdoCom.CommandText = "UPDATE Artikel_PreiseFremdWährung SET Preis=@Preis WHERE Artikelident=" & intArtikelident & " AND WKZ=@WKZ"
                            objAdoCom.Parameters.Clear()
                            objAdoCom.Parameters.AddWithValue("@Preis", If(objPreisInfo.VKFürSQLString, ""))
                            objAdoCom.Parameters.AddWithValue("@WKZ", If(objPreisInfo.WKZ, ""))
                            objAdoCom.ExecuteNonQuery()

                        End If
                    End If

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Cursor protocol: call MoveFirst, then read SonstPreis and call MoveNext until SonstPreis_EOF
    ''' is True.
    ''' </summary>
    Public Sub SonstPreis_MoveFirst()
        intAktSonstPreis = 1

    End Sub
    Public Sub SonstPreis_MoveNext()
        intAktSonstPreis = intAktSonstPreis + 1
    End Sub
    ''' <summary>
    ''' Becomes True once the position passes Count, so an empty collection is at EOF right after
    ''' MoveFirst.
    ''' </summary>
    Public Function SonstPreis_EOF() As Boolean
        Return intAktSonstPreis > objSonstPreise.Count
    End Function
    ''' <summary>
    ''' Returns Nothing past the end instead of throwing.
    ''' </summary>
    Public Function SonstPreis() As clsPreisInfo
        If Not SonstPreis_EOF() Then
            Return objSonstPreise(intAktSonstPreis)
        Else : Return Nothing
        End If
    End Function
    Public Property Artikelident() As Integer
        Get
            Return intArtikelident
        End Get
        Set(ByVal Value As Integer)
            intArtikelident = Value
        End Set
    End Property
    ''' <summary>
    ''' WKZ through MWST read and write the main price object, so their values change when AddPreis
    ''' promotes a price and when Init runs.
    ''' </summary>
    Public Property WKZ() As String
        Get
            Return objPreis.WKZ
        End Get
        Set(ByVal Value As String)
            objPreis.WKZ = Value
        End Set
    End Property
    Public Property VK() As Double
        Get
            Return objPreis.VK
        End Get
        Set(ByVal Value As Double)
            objPreis.VK = Value
        End Set
    End Property
    Public Property EKNetto() As Double
        Get
            Return objPreis.EKNetto
        End Get
        Set(ByVal Value As Double)
            objPreis.EKNetto = Value
        End Set
    End Property
    Public Property Rabatt() As Double
        Get
            Return objPreis.Rabatt
        End Get
        Set(ByVal Value As Double)
            objPreis.Rabatt = Value
        End Set
    End Property
    Public Property MWST() As Byte
        Get
            Return objPreis.MWST
        End Get
        Set(ByVal Value As Byte)
            objPreis.MWST = Value
        End Set
    End Property
    Public Property Titel() As String
        Get
            Return strTitel
        End Get
        Set(ByVal Value As String)
            strTitel = Value
        End Set
    End Property
    Public Property Untertitel() As String
        Get
            Return strUntertitel
        End Get
        Set(ByVal Value As String)
            strUntertitel = Value
        End Set
    End Property
    Public Property VerlagsVKN() As String
        Get
            Return strVerlagsVKN
        End Get
        Set(ByVal value As String)
            strVerlagsVKN = value
        End Set
    End Property
    Public Property VLBID() As String
        Get
            Return strVLBID
        End Get
        Set(ByVal Value As String)
            strVLBID = Value
        End Set
    End Property
    Public Property VLB_VerlagID() As String
        Get
            Return strVLBVerlagID
        End Get
        Set(ByVal Value As String)
            strVLBVerlagID = Value
        End Set
    End Property
    ''' <summary>
    ''' When no Matchcode has been set, the getter derives one on every read without storing it, so
    ''' it follows later changes to Autor and Titel. Setting it to "" returns to this derived mode.
    ''' </summary>
    Public Property Matchcode() As String
        Get
            If strMatchcode = "" Then
                Dim strAutorTeil As String
                ' The author part is the first word that GetNextWord returns for the
                ' umlaut-converted author, followed by the configured separator and a space.
                If Len(Autor) = 0 Then
                    strAutorTeil = ""
                Else : strAutorTeil = GetNextWord(UmlauteErsetzenAutor(Autor)) & GlobalVar.Artikel_TrennzeichenMatchcode() & " "
                End If
                Dim strTitelTeil As String
                ' Untertitel is used when StringLeer reports Titel as empty. The combined text is
                ' cut to 50 characters; for example, a 20-character author part with a
                ' 40-character title keeps only the first 30 title characters.
                If Not StringLeer(Titel) Then
                    strTitelTeil = Mid(strAutorTeil & Titel, 1, 50)
                Else : strTitelTeil = Mid(strAutorTeil & Untertitel, 1, 50)
                End If
                ' Reached only when Autor is empty and the chosen title text is empty too, because
                ' a non-empty author part always ends in a space.
                If strTitelTeil = "" Then
                    Return Mid(Autor & GlobalVar.Artikel_TrennzeichenMatchcode() & Titel, 50)
                Else
                    Return strTitelTeil
                End If
            Else
                Return strMatchcode
            End If
        End Get
        Set(ByVal Value As String)
            strMatchcode = Value
        End Set
    End Property
    Public Property Autor() As String
        Get
            Return strAutor
        End Get
        Set(ByVal Value As String)
            strAutor = Value
        End Set
    End Property
    Public Property Einband() As String
        Get
            Return strEinband
        End Get
        Set(ByVal Value As String)
            strEinband = Value
        End Set
    End Property
    Public Property Auflage() As String
        Get
            Return strAuflage
        End Get
        Set(ByVal Value As String)
            strAuflage = Value
        End Set
    End Property
    Public Property Meldeschlüssel() As String
        Get
            Return strMeldeschlüssel
        End Get
        Set(ByVal Value As String)
            strMeldeschlüssel = Value
        End Set
    End Property
    Public Property Verlag() As String
        Get
            Return strVerlag
        End Get
        Set(ByVal Value As String)
            strVerlag = Value
        End Set
    End Property
    Public Property BandNr() As String
        Get
            Return strBandNr
        End Get
        Set(ByVal Value As String)
            strBandNr = Value
        End Set
    End Property
    Public Property Reihe() As String
        Get
            Return strReihe
        End Get
        Set(ByVal Value As String)
            strReihe = Value
        End Set
    End Property
    Public Property BestellNr() As String
        Get
            Return strBestellNr
        End Get
        Set(ByVal Value As String)
            strBestellNr = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live clsEAN object rather than a copy, so callers that change its Value change
    ''' this article.
    ''' </summary>
    Public Property EAN() As clsEAN
        Get
            Return strISBN
        End Get
        Set(ByVal value As clsEAN)
            strISBN = value
        End Set
    End Property
    Public Property Barsortiment() As String
        Get
            Return strBarsortiment
        End Get
        Set(ByVal Value As String)
            strBarsortiment = Value
        End Set
    End Property
    Public Property PreisInfo() As String
        Get
            Return strPreisInfo
        End Get
        Set(ByVal Value As String)
            strPreisInfo = Value
        End Set
    End Property
    Public Property Erscheinung() As String
        Get
            Return strErscheinung
        End Get
        Set(ByVal Value As String)
            strErscheinung = Value
        End Set
    End Property
    Public Property TitelNr() As String
        Get
            Return strTitelNr
        End Get
        Set(ByVal Value As String)
            strTitelNr = Value
        End Set
    End Property
    Public Property Warengruppe() As String
        Get
            Return strWarengruppe
        End Get
        Set(ByVal Value As String)
            strWarengruppe = Value
        End Set
    End Property
    Public Property WarGrIndex() As String
        Get
            Return strWarGrIndex
        End Get
        Set(ByVal Value As String)
            strWarGrIndex = Value
        End Set
    End Property
    Public Property DokumentNr() As String
        Get
            Return strDokumentNr
        End Get
        Set(ByVal Value As String)
            strDokumentNr = Value
        End Set
    End Property
    Public Property DokumentNr_Kopf() As String
        Get
            Return strDokumentNr_Kopf
        End Get
        Set(ByVal Value As String)
            strDokumentNr_Kopf = Value
        End Set
    End Property
    Public Property UmbreitNr() As String
        Get
            Return strUmbreitNr
        End Get
        Set(ByVal Value As String)
            strUmbreitNr = Value
        End Set
    End Property
    Public Property LibriNr() As String
        Get
            Return strLibriNr
        End Get
        Set(ByVal Value As String)
            strLibriNr = Value
        End Set
    End Property
    Public Property KNONr() As String
        Get
            Return strKNONr
        End Get
        Set(ByVal Value As String)
            strKNONr = Value
        End Set
    End Property
    Public Property KOENr() As String
        Get
            Return strKOENr
        End Get
        Set(ByVal Value As String)
            strKOENr = Value
        End Set
    End Property
    Public Property Zusatztext() As String
        Get
            Return strZusatztext
        End Get
        Set(ByVal Value As String)
            strZusatztext = Value
        End Set
    End Property
    Public Property Gewicht() As Double
        Get
            Return dblGewicht
        End Get
        Set(ByVal Value As Double)
            dblGewicht = Value
        End Set
    End Property
    Public Property MaxBestand() As Double
        Get
            Return dblMaxBestand
        End Get
        Set(ByVal Value As Double)
            dblMaxBestand = Value
        End Set
    End Property
    Public Property MinBestand() As Double
        Get
            Return dblMinBestand
        End Get
        Set(ByVal Value As Double)
            dblMinBestand = Value
        End Set
    End Property
    Public Property VerpackMenge() As Double
        Get
            Return dblVerpackMenge
        End Get
        Set(ByVal Value As Double)
            dblVerpackMenge = Value
        End Set
    End Property
    Public Property VerpackEinheit() As String
        Get
            Return strVerpackEinh
        End Get
        Set(ByVal Value As String)
            strVerpackEinh = Value
        End Set
    End Property
    Public Property Preisbindung() As Boolean
        Get
            Return blnPreisbindung
        End Get
        Set(ByVal Value As Boolean)
            blnPreisbindung = Value
        End Set
    End Property
    Public Property SkontoFähig() As Boolean
        Get
            Return blnSkontoFähig
        End Get
        Set(ByVal Value As Boolean)
            blnSkontoFähig = Value
        End Set
    End Property
    Public Property Schlagworte() As clsBaseCollection
        Get
            Return objSchlagworte
        End Get
        Set(ByVal Value As clsBaseCollection)
            objSchlagworte = Value
        End Set
    End Property
    ''' <summary>
    ''' Counts the collected additional EANs; WeitereISBN accepts indexes 1 through this value.
    ''' </summary>
    Public ReadOnly Property AnzahlWeitereISBN() As Integer
        Get
            Return objWeitereISBN.Count
        End Get
    End Property
    Public Property VerlagStrasse() As String
        Get
            Return strVerlagStrasse
        End Get
        Set(ByVal Value As String)
            strVerlagStrasse = Value
        End Set
    End Property
    Public Property VerlagPLZ() As String
        Get
            Return strVerlagPLZ
        End Get
        Set(ByVal Value As String)
            strVerlagPLZ = Value
        End Set
    End Property
    Public Property VerlagOrt() As String
        Get
            Return strVerlagOrt
        End Get
        Set(ByVal Value As String)
            strVerlagOrt = Value
        End Set
    End Property
    Public Property VerlagTelefon() As String
        Get
            Return strVerlagTelefon
        End Get
        Set(ByVal Value As String)
            strVerlagTelefon = Value
        End Set
    End Property
    Public Property VerlagFax() As String
        Get
            Return strVerlagFax
        End Get
        Set(ByVal Value As String)
            strVerlagFax = Value
        End Set
    End Property
    Public Property VerlagEmail() As String
        Get
            Return strVerlagEmail
        End Get
        Set(ByVal Value As String)
            strVerlagEmail = Value
        End Set
    End Property
    Public Property VerlagStammNr() As String
        Get
            Return strVerlagStammNr
        End Get
        Set(ByVal Value As String)
            strVerlagStammNr = Value
        End Set
    End Property
    Public Property LibrasLieferantNr() As Long
        Get
            Return lngLibrasLieferantNr
        End Get
        Set(ByVal Value As Long)
            lngLibrasLieferantNr = Value
        End Set
    End Property
    Public Property isBundleArtikel As Boolean
        Get
            Return blnIsBundleArtikel
        End Get
        Set(ByVal value As Boolean)
            blnIsBundleArtikel = value
        End Set
    End Property
    Public Property ContainedBundleArtikel As clsBundleCollection
        Get
            Return objBundleArtikel
        End Get
        Set(ByVal value As clsBundleCollection)
            objBundleArtikel = value
        End Set
    End Property

    ''' <summary>
    ''' EANs are kept exactly as passed, duplicates included. Hyphens are removed only when
    ''' WeitereISBNSpeichern writes them.
    ''' </summary>
    Public Sub AddEAN(ByVal EAN As String)
        objWeitereISBN.Add(EAN)
    End Sub
    ''' <summary>
    ''' Every price is appended to the collected prices. It also becomes the main price when the
    ''' main price has no currency yet, or when the main one is not EUR and this one is, because And
    ''' binds tighter than Or. Example: USD 12 then EUR 10 leaves EUR 10 as main; EUR 10 then EUR 11
    ''' keeps 10, since only the first EUR price is promoted. MWSTArt is not copied into the main
    ''' price.
    ''' </summary>
    Public Sub AddPreis(ByVal EKNetto As Double, ByVal Rabatt As Double, ByVal VK As Double, ByVal MWSTArt As Byte, ByVal WKZ As String)
        Dim objPreisInfo As New clsPreisInfo(EKNetto, Rabatt, VK, MWSTArt, WKZ)
        objSonstPreise.Add(objPreisInfo)
        If Me.WKZ = "" Or Me.WKZ <> "EUR" And objPreisInfo.WKZ = "EUR" Then
            Me.WKZ = objPreisInfo.WKZ
            Me.VK = objPreisInfo.VK
            Me.Rabatt = objPreisInfo.Rabatt
            Me.EKNetto = objPreisInfo.EKNetto

        End If
    End Sub

    Public Sub AddVerlagDaten(ByVal value As clsLibraSBaseAdresse)
        VerlagAdresse = value
    End Sub
    Public Property VerlagAdresse() As clsLibraSBaseAdresse
        Get
            Return objVerlagdaten
        End Get
        Set(ByVal value As clsLibraSBaseAdresse)
            objVerlagdaten = value
        End Set
    End Property
    ''' <summary>
    ''' Saves the publisher address and returns its Nummer. With no address set, nothing is saved
    ''' and the function returns 0, the Integer default.
    ''' </summary>
    Public Function VerlagsdatenAnlegen() As Integer
        If Not IsNothing(objVerlagdaten) Then
            objVerlagdaten.SaveToDatabase()
            Return objVerlagdaten.Nummer
        End If
    End Function

End Class
