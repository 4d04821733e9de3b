''' <summary>
''' Drives article imports by ISBN from a data source, leaving the source-specific steps to
''' subclasses. SearchISBN validates the ISBN and calls OpenDatabase and StartISBNSearch. Then, for
''' each hit, it creates a fresh article in objCurArtikel, lets GefundeneDatenÜbernehmen fill it and
''' passes it to AddNewArtikel, repeating until EndISBNSearch returns True. AddNewArtikel applies
''' the VKAufschlag markup, records the article and hands it to ArtikelEintragen. The Web and CD
''' settings are only stored here for subclasses to use.
''' </summary>
Public MustInherit Class clsBaseLiBraSArtikelImport
    ''' <summary>
    ''' Collects each article passed through AddNewArtikel. Nothing in this class clears it, so hits
    ''' from successive searches accumulate.
    ''' </summary>
    Dim objSearchResults As New clsArtikelImportResultCollection
    ''' <summary>
    ''' SearchISBN and CheckArtikelVK_ISBN assign a new instance here before each
    ''' GefundeneDatenÜbernehmen call, which fills it.
    ''' </summary>
    Friend objCurArtikel As clsBaseLiBraSArtikel
    Dim intRec As Integer
    Dim lngArtikelident As Integer
    Dim lngLieferantNr As Integer
    Dim strProgID As String
    Protected dblVKAufschlag As Double = 0
    Protected strWebLogin As String = ""
    Protected strWebPwd As String = ""
    Protected strWebDB As String = ""
    Protected strCDLogin As String = ""
    Protected strCDPfad As String = ""
    Protected strCDPwd As String = ""
    Protected strCDDB As String = ""
    Public Enum TypMWSTArt
        NichtDefiniert = 0
        Halb = 2
        Voll = 1
        Ohne = 3
    End Enum
    Public Property WebLogin() As String
        Get
            Return strWebLogin
        End Get
        Set(ByVal Value As String)
            strWebLogin = Value
        End Set
    End Property
    Public Property WebPwd() As String
        Get
            Return strWebPwd
        End Get
        Set(ByVal Value As String)
            strWebPwd = Value
        End Set
    End Property
    Public Property WebDB() As String
        Get
            Return strWebDB
        End Get
        Set(ByVal Value As String)
            strWebDB = Value
        End Set
    End Property
    Public Property CDLogin() As String
        Get
            Return strCDLogin
        End Get
        Set(ByVal Value As String)
            strCDLogin = Value
        End Set
    End Property
    Public Property CDPwd() As String
        Get
            Return strCDPwd
        End Get
        Set(ByVal Value As String)
            strCDPwd = Value
        End Set
    End Property
    Public Property CDPfad() As String
        Get
            Return strCDPfad
        End Get
        Set(ByVal Value As String)
            ' Appends a backslash unless the path already ends in one or is exactly "online". So
            ' "C:\Daten" becomes "C:\Daten\", and an empty string becomes "\".
            If Not Right(Value, 1) = "\" And Not Value = "online" Then
                strCDPfad = Value & "\"
            Else
                strCDPfad = Value
            End If
        End Set
    End Property
    Public Property CDDB() As String
        Get
            Return strCDDB
        End Get
        Set(ByVal Value As String)
            strCDDB = Value
        End Set
    End Property


    Public MustOverride Function StartISBNSearch(ByVal ISBN As String) As Boolean
    Friend Overridable Sub GefundeneDatenÜbernehmen(Optional ByVal mitBild As Boolean = False)

    End Sub
    Public MustOverride Function EndISBNSearch(ByVal ISBN As String) As Boolean
    ''' <summary>
    ''' Returns False without opening anything when the ISBN passes neither the EAN check nor the
    ''' ISBN check. The loop is do-while, so a True StartISBNSearch must mean at least one hit is
    ''' ready, and EndISBNSearch must return True once no hit is left. The database stays open when
    ''' CloseConnection is False. If opening fails, a message box is shown and False is returned.
    ''' </summary>
    Public Function SearchISBN(ByVal ISBN As String, Optional ByVal LetztImportierteEIntragen As Boolean = True, Optional ByVal MitBild As Boolean = False, Optional ByVal CloseConnection As Boolean = True) As Boolean
        Dim blnRet As Boolean
        Dim strError As New System.Text.StringBuilder
        Dim objEAN As New clsEAN
        If Not objEAN.EAN_Ok(ISBN, "") = True And Not objEAN.ISBN_Ok(ISBN, "") = True Then
            Exit Function
        End If
        If OpenDatabase() Then
            blnRet = False
            If StartISBNSearch(ISBN) Then
                blnRet = True
                Do

                    ' A new instance per hit keeps data from the previous hit out of this one.
                    ' LibrasLieferantNr is set before the subclass fills in the rest.
                    objCurArtikel = New clsBaseLiBraSArtikel
                    objCurArtikel.LibrasLieferantNr = LieferantNr
                    GefundeneDatenÜbernehmen(MitBild)
                    AddNewArtikel(objCurArtikel, LetztImportierteEIntragen)
                Loop While EndISBNSearch(ISBN) = False
            End If
            If CloseConnection Then CloseDatabase()
            SearchISBN = blnRet
        Else
            MsgBox("Datenbank konnte nicht geöffnet werden! Bitte überprüfen Sie ihre Login Daten!")
            SearchISBN = False
        End If
    End Function
    
    ''' <summary>
    ''' Rewrites the stored VK of one article whenever a hit's price differs from it, and returns
    ''' True when the ISBN was found. Unlike AddNewArtikel, this does not add VKAufschlag.
    ''' </summary>
    Public Overridable Function CheckArtikelVK_ISBN(ByVal Artikelident As Integer, ByVal ISBN As String) As Boolean
        Dim objAdoCom As New SqlClient.SqlCommand
        If OpenDatabase() Then
            If StartISBNSearch(ISBN) Then
                CheckArtikelVK_ISBN = True
                Do
                    objCurArtikel = New clsBaseLiBraSArtikel
                    Call GefundeneDatenÜbernehmen()
                    With OpenRecordset("SELECT VK FROM Artikel WHERE Artikelident=" & Artikelident, objActiveConnection)
                        If .Tables(0).Rows.Count > 0 Then
                            If objCurArtikel.VK <> .Tables(0).Rows(0).Item("VK") Then
                                objAdoCom.Connection = objActiveConnection
                                objAdoCom.CommandType = CommandType.Text
                                ' ToString follows the current culture, so a decimal comma is
                                ' swapped for a dot in the SQL literal; for example, 12,5 becomes
                                ' 12.5. Unlike SearchISBN, this method does not close the
                                ' database.
                                objAdoCom.CommandText = "UPDATE Artikel SET VK=" & Replace(objCurArtikel.VK.ToString, ",", ".") & " WHERE Artikelident=" & Artikelident
                                objAdoCom.ExecuteNonQuery()
                            End If
                        End If
                    End With
                Loop While EndISBNSearch(ISBN) = False
            End If
        End If

    End Function
    ''' <summary>
    ''' The check is on objCurArtikel, not on the Artikel parameter. The markup multiplies VK by 1
    ''' plus VKAufschlag, so 0.1 turns 10 into 11, and that changed VK is what gets collected and
    ''' stored.
    ''' </summary>
    Public Sub AddNewArtikel(ByVal Artikel As clsBaseLiBraSArtikel, Optional ByVal letztImportierteEintragen As Boolean = True)
        If Not objCurArtikel Is Nothing Then
            Artikel.VK = Artikel.VK * (1 + VKAufschlag)
            objSearchResults.Add(Artikel)
            ArtikelEintragen(strProgID, True, LieferantNr, Artikel, 0, letztImportierteEintragen)
        End If
    End Sub
    Public Property VKAufschlag() As Double
        Get
            Return dblVKAufschlag
        End Get
        Set(ByVal Value As Double)
            dblVKAufschlag = Value
        End Set
    End Property
    Public Property ProgID() As String
        Get
            Return strProgID
        End Get
        Set(ByVal Value As String)
            strProgID = Value
        End Set
    End Property
    Public Property LieferantNr() As Integer
        Get
            Return lngLieferantNr
        End Get
        Set(ByVal Value As Integer)
            lngLieferantNr = Value
        End Set
    End Property
    Friend MustOverride Sub GetVerlagsdaten(ByVal objAdr As clsLibraSBaseAdresse)
    Public MustOverride Function OpenDatabase() As Boolean
    Public MustOverride Sub CloseDatabase()
    Public MustOverride Function getVerlagsname(ByVal ISBN As String, ByRef Verlagsname As String) As String
End Class
