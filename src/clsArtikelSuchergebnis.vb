Option Explicit On
''' <summary>
''' Wraps one reusable parameterised INSERT into TMP_Artikel_SucheErgebnis. The properties read and
''' write the parameter values directly, so the object holds exactly one pending row. Save inserts
''' whatever values are current, and calling it twice without changes inserts the same row twice.
''' </summary>
Friend Class clsArtikelSuchergebnis
    Friend objCol As New Collection
    Dim strConnectString As String
    Dim strProgID As String
    Dim objCmd As SqlClient.SqlCommand


    Public Property ProgID() As String
        Get
            ' Before any setter runs, the constructor puts the constructor argument straight into
            ' @ProgID, so this getter returns that value until the setter below replaces it for
            ' later inserts.
            ProgID = CStr(objCmd.Parameters("@ProgID").Value)
        End Get
        Set(ByVal Val As String)
            objCmd.Parameters("@ProgID").Value = Val
        End Set
    End Property
    Public ReadOnly Property LfdNr() As Integer
        Get
            LfdNr = CInt(objCmd.Parameters("@LfdNr").Value)
        End Get
    End Property
    Public Property Titel() As String
        Get
            Titel = CStr(objCmd.Parameters("@Titel").Value)
        End Get
        Set(ByVal Val As String)
            objCmd.Parameters("@Titel").Value = Val
        End Set
    End Property
    Public Property Untertitel() As String
        Get
            Untertitel = CStr(objCmd.Parameters("@Untertitel").Value)
        End Get
        Set(ByVal Val As String)
            objCmd.Parameters("@Untertitel").Value = Val
        End Set
    End Property
    Public Property Artikelident() As Integer
        Get
            ' InitParameters sets 0 during construction, so this reads 0 until a caller assigns an
            ' article ident.
            Artikelident = CInt(objCmd.Parameters("@Artikelident").Value)
        End Get
        Set(ByVal Val As Integer)
            objCmd.Parameters("@Artikelident").Value = Val
        End Set
    End Property
    Public Property EAN() As String
        Get
            ' Returns the stored parameter value, which is the normalised result from clsEAN and
            ' not necessarily the string that was assigned.
            EAN = CStr(objCmd.Parameters("@EAN").Value)
        End Get
        Set(ByVal Val As String)
            ' The value is normalised through clsEAN.GetEAN before it is stored. A valid 13-digit
            ' EAN is kept as given. Anything else gets "978" in front and a recomputed check
            ' digit, e.g. "3463402114" becomes "9783463402116".
            Dim objEAN As New clsEAN
            ' A new clsEAN is created for each assignment, so no state carries over from one EAN
            ' value to the next.
            objEAN.Value = Val
            ' The parameter receives GetEAN's output, not Val, which is why reading EAN back can
            ' differ from what was written.
            objCmd.Parameters("@EAN").Value = objEAN.GetEAN
        End Set
    End Property
    Public Property LIBRINR() As String
        Get
            LIBRINR = CStr(objCmd.Parameters("@LIBRINR").Value)
        End Get
        Set(ByVal Val As String)
            objCmd.Parameters("@LIBRINR").Value = Val
        End Set
    End Property
    Public Property UMBREITNR() As String
        Get
            UMBREITNR = CStr(objCmd.Parameters("@UMBREITNR").Value)
        End Get
        Set(ByVal Val As String)
            objCmd.Parameters("@UMBREITNR").Value = Val
        End Set
    End Property
    Public Property KNVNR() As String
        Get
            KNVNR = CStr(objCmd.Parameters("@KNVNR").Value)
        End Get
        Set(ByVal Val As String)
            objCmd.Parameters("@KNVNR").Value = Val
        End Set
    End Property
    Public Property KOENR() As String
        Get
            KOENR = CStr(objCmd.Parameters("@KOENR").Value)
        End Get
        Set(ByVal Val As String)
            objCmd.Parameters("@KOENR").Value = Val
        End Set
    End Property
    Public Property VLB_gefunden() As Boolean
        Get
            ' The @..._gefunden parameters are Bit, so True and False travel to the server as 1
            ' and 0, and CBool turns the stored Boolean back on reading.
            VLB_gefunden = CBool(objCmd.Parameters("@VLB_gefunden").Value)
        End Get
        Set(ByVal value As Boolean)
            objCmd.Parameters("@VLB_gefunden").Value = value
        End Set
    End Property
    Public Property LIBRI_gefunden() As Boolean
        Get
            LIBRI_gefunden = CBool(objCmd.Parameters("@LIBRI_gefunden").Value)
        End Get
        Set(ByVal value As Boolean)
            objCmd.Parameters("@LIBRI_gefunden").Value = value
        End Set
    End Property
    Public Property KNV_gefunden() As Boolean
        Get
            KNV_gefunden = CBool(objCmd.Parameters("@KNV_gefunden").Value)
        End Get
        Set(ByVal value As Boolean)
            objCmd.Parameters("@KNV_gefunden").Value = value
        End Set
    End Property
    Public Property KOE_gefunden() As Boolean
        Get
            KOE_gefunden = CBool(objCmd.Parameters("@KOE_gefunden").Value)
        End Get
        Set(ByVal value As Boolean)
            objCmd.Parameters("@KOE_gefunden").Value = value
        End Set
    End Property
    Public Property ANABLITZ_gefunden() As Boolean
        Get
            ANABLITZ_gefunden = CBool(objCmd.Parameters("@ANABLITZ_gefunden").Value)
        End Get
        Set(ByVal value As Boolean)
            objCmd.Parameters("@ANABLITZ_gefunden").Value = value
        End Set
    End Property
    Public Property VK() As Double
        Get
            ' VK is a Double on both sides, because @VK is declared as Float in the constructor.
            VK = CDbl(objCmd.Parameters("@VK").Value)
        End Get
        Set(ByVal value As Double)
            objCmd.Parameters("@VK").Value = value
        End Set
    End Property
    Public Property MWSTSatz() As Integer
        Get
            ' From here on the getters have no CStr, CInt or CDbl and rely on VB's implicit
            ' conversion from the parameter's Object value, which compiles because this file does
            ' not turn Option Strict on.
            MWSTSatz = objCmd.Parameters("@MWSTSATZ").Value
        End Get
        Set(ByVal value As Integer)
            objCmd.Parameters("@MWSTSATZ").Value = value
        End Set
    End Property
    Public Property Preisfeld() As String
        Get
            Preisfeld = objCmd.Parameters("@Preisfeld").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@Preisfeld").Value = value
        End Set
    End Property
    Public Property Verlag() As String
        Get
            Verlag = objCmd.Parameters("@Verlag").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@Verlag").Value = value
        End Set
    End Property
    Public Property WarGr() As String
        Get
            WarGr = objCmd.Parameters("@WarGr").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@WarGr").Value = value
        End Set
    End Property
    Public Property WarGrIndex() As String
        Get
            WarGrIndex = objCmd.Parameters("@WarGrIndex").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@WarGrIndex").Value = value
        End Set
    End Property
    Public Property Autor() As String
        Get
            Autor = objCmd.Parameters("@Autor").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@Autor").Value = value
        End Set
    End Property
    Public Property Auflage() As String
        Get
            Auflage = objCmd.Parameters("@Auflage").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@Auflage").Value = value
        End Set
    End Property
    Public Property Band() As String
        Get
            Band = objCmd.Parameters("@Band").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@Band").Value = value
        End Set
    End Property
    Public Property Einband() As String
        Get
            Einband = objCmd.Parameters("@Einband").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@Einband").Value = value
        End Set
    End Property
    Public Property Reihe() As String
        Get
            Reihe = objCmd.Parameters("@Reihe").Value
        End Get
        Set(ByVal value As String)
            objCmd.Parameters("@Reihe").Value = value
        End Set
    End Property
    Public Property Gewicht() As Double
        Get
            ' Gewicht and the three dimensions below are Doubles stored in Float parameters, so
            ' fractional values pass through unchanged in both directions.
            Gewicht = objCmd.Parameters("@Gewicht").Value
        End Get
        Set(ByVal value As Double)
            objCmd.Parameters("@Gewicht").Value = value
        End Set
    End Property
    Public Property Länge() As Double
        Get
            Länge = objCmd.Parameters("@Länge").Value
        End Get
        Set(ByVal value As Double)
            objCmd.Parameters("@Länge").Value = value
        End Set
    End Property
    Public Property Breite() As Double
        Get
            Breite = objCmd.Parameters("@Breite").Value
        End Get
        Set(ByVal value As Double)
            objCmd.Parameters("@Breite").Value = value
        End Set
    End Property
    Public Property Höhe() As Double
        Get
            Höhe = objCmd.Parameters("@Höhe").Value
        End Get
        Set(ByVal value As Double)
            objCmd.Parameters("@Höhe").Value = value
        End Set
    End Property
    Public Sub ReadFromObject(ByVal objSrc As clsVLBAPI)

    End Sub
    ''' <summary>
    ''' Resets every column except ProgID, so one instance can write many rows for the same ProgID.
    ''' </summary>
    Public Sub AddNew()
        ' Because the constructor also ends with InitParameters, a row started with AddNew has the
        ' same initial column values as the first row of a new instance, apart from whatever
        ' ProgID holds now.
        InitParameters()
    End Sub
    ''' <summary>
    ''' ExecuteNonQuery needs objCmd.Connection to be open, and the result is not checked here.
    ''' </summary>
    Friend Overridable Sub Save()
        ' With no error handling here, an exception from ExecuteNonQuery goes to the caller, and
        ' the parameters keep their values, so a second call sends the identical row again.
        objCmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' The connection belongs to the caller and is only attached to the command. This class never
    ''' opens or closes it, so the caller must open it before Save.
    ''' </summary>
    Public Sub New(ByVal MyCon As SqlClient.SqlConnection, ByVal ProgID As String)
        ' The ProgID argument is kept in this field as well as in @ProgID further down; the
        ' property setter changes only the parameter.
        strProgID = ProgID
        ' The command has to exist before any parameter is added or any property is touched,
        ' because every property getter and setter goes through objCmd.Parameters.
        objCmd = New SqlClient.SqlCommand

        ' The column list and the VALUES list must stay in the same order, 29 entries each.
        ' SqlClient binds the parameters below by name, so the order of the Add calls does not
        ' matter.
        objCmd.CommandText = "INSERT INTO TMP_Artikel_SucheErgebnis" & _
        "(ProgID,Artikelident,EAN,LIBRINR,KNVNR,KOENR,UMBREITNR,LIBRI_gefunden,KNV_gefunden,VLB_gefunden,ANABLITZ_gefunden,KOE_gefunden,VK,MWSTSatz,Preisfeld,Titel,Untertitel,Verlag,WarGr,WarGrIndex,Autor,Auflage,Band,Gewicht,Länge,Breite,Höhe,Einband,Reihe)" & _
        " VALUES(@ProgID,@Artikelident,@EAN,@LIBRINR,@KNVNR,@KOENR,@UMBREITNR,@LIBRI_gefunden,@KNV_gefunden,@VLB_gefunden,@ANABLITZ_gefunden,@KOE_gefunden,@VK,@MWSTSATZ,@Preisfeld,@Titel,@Untertitel,@Verlag,@WarGr,@WarGrIndex,@Autor,@Auflage,@Band,@Gewicht,@Länge,@Breite,@Höhe,@Einband,@Reihe)"
        ' Each placeholder in the VALUES list needs a matching Add with the same name, or the
        ' insert cannot supply that value; the declared sizes cap what the VarChar parameters
        ' send.
        objCmd.Parameters.Add("@ProgID", SqlDbType.VarChar, 30)
        objCmd.Parameters.Add("@Artikelident", SqlDbType.Int)
        objCmd.Parameters.Add("@EAN", SqlDbType.VarChar, 30)
        objCmd.Parameters.Add("@LIBRINR", SqlDbType.VarChar, 20)
        objCmd.Parameters.Add("@KNVNR", SqlDbType.VarChar, 20)
        objCmd.Parameters.Add("@KOENR", SqlDbType.VarChar, 20)
        objCmd.Parameters.Add("@UMBREITNR", SqlDbType.VarChar, 20)
        objCmd.Parameters.Add("@LIBRI_gefunden", SqlDbType.Bit)
        objCmd.Parameters.Add("@KNV_gefunden", SqlDbType.Bit)
        objCmd.Parameters.Add("@VLB_gefunden", SqlDbType.Bit)
        objCmd.Parameters.Add("@ANABLITZ_gefunden", SqlDbType.Bit)
        objCmd.Parameters.Add("@KOE_gefunden", SqlDbType.Bit)
        ' Float corresponds to Double on the .NET side, which matches the VK, Gewicht and
        ' dimension properties.
        objCmd.Parameters.Add("@VK", SqlDbType.Float)
        ' The placeholder is spelled @MWSTSATZ in VALUES and in the MWSTSatz property, while the
        ' column is MWSTSatz; the parameter name is what must match between those two places.
        objCmd.Parameters.Add("@MWSTSATZ", SqlDbType.Int)
        ' For VarChar parameters with a size, SqlClient sends at most that many characters, so
        ' longer strings are cut off. Titel and Untertitel use Text and have no such limit.
        objCmd.Parameters.Add("@Preisfeld", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@Titel", SqlDbType.Text)
        objCmd.Parameters.Add("@Untertitel", SqlDbType.Text)
        objCmd.Parameters.Add("@Verlag", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@WarGr", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@WarGrIndex", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@Autor", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@Auflage", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@Band", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@Gewicht", SqlDbType.Float)
        objCmd.Parameters.Add("@Länge", SqlDbType.Float)
        objCmd.Parameters.Add("@Breite", SqlDbType.Float)
        objCmd.Parameters.Add("@Höhe", SqlDbType.Float)
        objCmd.Parameters.Add("@Einband", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@Reihe", SqlDbType.VarChar, 50)
        objCmd.Parameters.Add("@Gewählt", SqlDbType.Text)
        objCmd.Parameters.Add("@markiert", SqlDbType.Bit)

        ' ProgID is written directly to the parameter instead of through the property, and
        ' InitParameters never touches it, so this value stays until the ProgID setter is used.
        objCmd.Parameters("@ProgID").Value = ProgID
        objCmd.Parameters("@markiert").Value = False
        objCmd.Parameters("@gewählt").Value = False


        ' This call has to follow all the Add calls, because every setter it invokes looks up its
        ' parameter by name.
        InitParameters()

        ' Only the connection string text is copied into a field; the connection object itself is
        ' handed to the command below.
        strConnectString = MyCon.ConnectionString

        Dim MyConnect As SqlClient.SqlConnection
        MyConnect = MyCon
        ' SqlConnection is a reference type, so the command shares the caller's connection object,
        ' and Save sees whatever state the caller has left it in at that moment.
        objCmd.Connection = MyConnect
    End Sub
    ''' <summary>
    ''' Callers can use InitParameters directly as well as through AddNew; each assignment writes a
    ''' different parameter, so their order does not matter.
    ''' </summary>
    Public Sub InitParameters()
        ' Flags reset to False, numbers to 0 and texts to an empty string, so after this call each
        ' parameter listed here holds a value of its own property type.
        ANABLITZ_gefunden = False
        Artikelident = 0
        Auflage = ""
        Autor = ""
        Band = ""
        Breite = 0
        ' This goes through the EAN setter, so the reset value is also passed through
        ' clsEAN.GetEAN.
        EAN = ""
        Einband = ""
        Gewicht = 0
        Höhe = 0
        KNV_gefunden = False
        KNVNR = ""
        KOE_gefunden = False
        KOENR = ""
        Länge = 0
        LIBRI_gefunden = False
        LIBRINR = ""
        Preisfeld = ""
        Reihe = ""
        UMBREITNR = ""
        VLB_gefunden = False
        ' VK, Gewicht and the dimensions reset to 0, which the Float parameters store as 0.0.
        VK = 0
        MWSTSatz = 0
        Titel = ""
        Untertitel = ""
        Verlag = ""
        WarGr = ""
        WarGrIndex = ""
    End Sub

End Class
