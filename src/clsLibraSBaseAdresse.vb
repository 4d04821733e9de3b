''' <summary>
''' Keeps one row of the Adressen table in the parameters of two prepared SQL commands, an INSERT
''' and an UPDATE, and moves it between the database and the caller. The constructor registers the
''' same parameter list on both commands, pairs each parameter with a column name, and builds each
''' command's SQL text from those pairs. LoadFromDatabase looks the row up and makes the update
''' command active when the row exists, or the insert command when it does not. The properties then
''' read and write the parameters of that active command, and SaveToDatabase runs it. The record's
''' values exist only as parameter values, so the working order is: construct, load, set properties,
''' save.
''' </summary>
Public Class clsLibraSBaseAdresse
    Private intAdrGruppe As Integer
    Private intAdrNummer As Integer
    ''' <summary>
    ''' One entry per registered parameter, in registration order; an entry is read with item(1) as
    ''' the parameter name and item(2) as the column name. The constructor fills it for the insert
    ''' command and then rebuilds it for the update command, so once construction ends it describes
    ''' the update command's list.
    ''' </summary>
    Private objColWerte As Collection
    ''' <summary>
    ''' The same entries keyed by parameter name; a repeated key makes Collection.Add raise, which
    ''' AddParameter swallows.
    ''' </summary>
    Private objColParaName As Collection
    ''' <summary>
    ''' The same entries keyed by column name, with the same rule on repeated keys as the
    ''' parameter-name collection.
    ''' </summary>
    Private objColFieldName As Collection
    ''' <summary>
    ''' The active command, either the insert or the update command. Every property reads and writes
    ''' the parameters of whichever command this holds, so values set before a switch stay behind on
    ''' the other command.
    ''' </summary>
    Private objCmdAkt As SqlClient.SqlCommand
    ''' <summary>
    ''' Insert command whose VALUES list names each registered parameter in the same order as its
    ''' column list.
    ''' </summary>
    Private objCmdAdd As SqlClient.SqlCommand
    Private objCmdUpdate As SqlClient.SqlCommand

    ''' <summary>
    ''' Returns True when a row was found and its columns were copied into the update command's
    ''' parameters. Returns False when no row matched and the insert command was made active with
    ''' the given group and number. Properties should be set after this call, because it may switch
    ''' the active command and so hide values set earlier.
    ''' </summary>
    Function LoadFromDatabase(AdrGruppe As Integer, AdrNummer As Integer, Suchname As String) As Boolean
        Dim objDS As DataSet
        Dim objDR As DataRow
        Dim objColumn As DataColumn

        ' A number of 0 selects a lookup by search name within the group. A single quote in the
        ' name is doubled so it stays inside the SQL string literal; for example, a'b is sent as
        ' 'a''b'.
        If AdrNummer = 0 Then
            objDS = OpenRecordset("SELECT * FROM Adressen WHERE Suchname='" & Replace(Suchname, "'", "''") & "' AND Gruppe=" & CStr(AdrGruppe), objActiveConnection)
        Else
            ' Both keys are integers, so CStr yields plain digits and they need no quoting; group
            ' 2, number 1500 gives WHERE Gruppe=2 AND Nummer=1500.
            objDS = OpenRecordset("SELECT * FROM Adressen WHERE Gruppe=" & CStr(AdrGruppe) & " AND Nummer=" & CStr(AdrNummer), objActiveConnection)
        End If
        ' A search by name can match several rows; only the first row returned is copied.
        If objDS.Tables(0).Rows.Count > 0 Then
            ' The switch happens before the copy so the loaded values land in the update command's
            ' parameters, the ones later read by the properties and by SaveToDatabase.
            objCmdAkt = objCmdUpdate
            objDR = objDS.Tables(0).Rows(0)
            For Each objColumn In objDR.Table.Columns
                ' ToString turns a DBNull column into an empty string, so every loaded parameter
                ' holds a string until the command converts it to its SqlDbType on execution. A
                ' column without a registered parameter, such as AdressID, is not loaded.
                Dim ParName As String = GetParameterNameFromFieldName(objColumn.ColumnName)
                If ParName IsNot Nothing Then objCmdAkt.Parameters(ParName).Value = objDR.Item(objColumn.ColumnName).ToString
            Next
            objDR = Nothing
            objDS = Nothing
            ' The loop also loaded @Gruppe and @Nummer, and the update uses those same parameters
            ' in both its SET list and its WHERE clause. Setting Gruppe or Nummer before saving
            ' therefore changes the key the update searches for as well as the stored value.
            Return True
        Else
            ' No row matched, so the insert command becomes active. Its other parameters keep
            ' whatever values earlier property sets gave them, since nothing here clears them.
            objCmdAkt = objCmdAdd
            ' Passes through the Byte property, so a group above 255, for example 300, raises an
            ' overflow when converted to Byte.
            Gruppe = AdrGruppe
            ' On the search-by-name path AdrNummer is 0, so the new row gets number 0 unless the
            ' caller sets Nummer before saving.
            Nummer = AdrNummer
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs whichever command LoadFromDatabase or the constructor made active. ADO.NET rejects a
    ''' parameter whose Value is Nothing, so each parameter of a never-loaded insert command needs a
    ''' value before this call. Any exception is shown in a message box and not rethrown, and
    ''' nothing is returned. After an insert, the insert command stays active until LoadFromDatabase
    ''' is called again.
    ''' </summary>
    Sub SaveToDatabase()
        Try
            ' The connection is assigned on every save, so the command uses the current
            ' objActiveConnection and not one captured at construction.
            objCmdAkt.Connection = objActiveConnection
            objCmdAkt.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The property is a Byte while the parameter is a SmallInt. The getter converts the stored
    ''' Object implicitly, so a loaded string such as "3" reads back as 3. A parameter that was
    ''' never set holds Nothing, which converts to 0.
    ''' </summary>
    Property Gruppe As Byte
        Get
            Return objCmdAkt.Parameters("@Gruppe").Value
        End Get
        Set(value As Byte)
            objCmdAkt.Parameters("@Gruppe").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Nummer shares its parameter with the update's WHERE clause; see LoadFromDatabase for what a
    ''' change here does.
    ''' </summary>
    Property Nummer As Integer
        Get
            Return objCmdAkt.Parameters("@Nummer").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@Nummer").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Before any assignment on the insert command, the parameter value is Nothing, so this getter
    ''' returns Nothing and not an empty string.
    ''' </summary>
    Property SuchName As String
        Get
            Return objCmdAkt.Parameters("@SuchName").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@SuchName").Value = value
        End Set
    End Property

    Property Anrede As String
        Get
            Return objCmdAkt.Parameters("@Anrede").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Anrede").Value = value
        End Set
    End Property

    Property Name1 As String
        Get
            Return objCmdAkt.Parameters("@Name1").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Name1").Value = value
        End Set
    End Property

    Property Name2 As String
        Get
            Return objCmdAkt.Parameters("@Name2").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Name2").Value = value
        End Set
    End Property

    Property Strasse As String
        Get
            Return objCmdAkt.Parameters("@Strasse").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Strasse").Value = value
        End Set
    End Property

    Property Land As String
        Get
            Return objCmdAkt.Parameters("@Land").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Land").Value = value
        End Set
    End Property

    Property PLZ As String
        Get
            Return objCmdAkt.Parameters("@PLZ").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@PLZ").Value = value
        End Set
    End Property

    Property Ort As String
        Get
            Return objCmdAkt.Parameters("@Ort").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Ort").Value = value
        End Set
    End Property

    Property Telefon As String
        Get
            Return objCmdAkt.Parameters("@Telefon").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Telefon").Value = value
        End Set
    End Property

    Property Fax As String
        Get
            Return objCmdAkt.Parameters("@Fax").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Fax").Value = value
        End Set
    End Property

    Property eMail As String
        Get
            Return objCmdAkt.Parameters("@eMail").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@eMail").Value = value
        End Set
    End Property

    Property Handy As String
        Get
            Return objCmdAkt.Parameters("@Handy").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Handy").Value = value
        End Set
    End Property

    Property UserDefTelefon As String
        Get
            Return objCmdAkt.Parameters("@UserDefTelefon").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@UserDefTelefon").Value = value
        End Set
    End Property

    Property UserDefTelefonBezeichnung As String
        Get
            Return objCmdAkt.Parameters("@UserDefTelefonBezeichnung").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@UserDefTelefonBezeichnung").Value = value
        End Set
    End Property

    Property Briefanrede As String
        Get
            Return objCmdAkt.Parameters("@Briefanrede").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Briefanrede").Value = value
        End Set
    End Property

    Property zuHänden As String
        Get
            Return objCmdAkt.Parameters("@zuHänden").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@zuHänden").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by a Text parameter registered without a size.
    ''' </summary>
    Property Bemerkung As String
        Get
            Return objCmdAkt.Parameters("@Bemerkung").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Bemerkung").Value = value
        End Set
    End Property

    Property BankName As String
        Get
            Return objCmdAkt.Parameters("@BankName").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@BankName").Value = value
        End Set
    End Property

    Property BLZ As String
        Get
            Return objCmdAkt.Parameters("@BLZ").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@BLZ").Value = value
        End Set
    End Property

    Property BankKontoNummer As String
        Get
            Return objCmdAkt.Parameters("@BankKontoNummer").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@BankKontoNummer").Value = value
        End Set
    End Property

    Property KontoInhaber As String
        Get
            Return objCmdAkt.Parameters("@KontoInhaber").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@KontoInhaber").Value = value
        End Set
    End Property

    Property Bearbeiter As String
        Get
            Return objCmdAkt.Parameters("@Bearbeiter").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Bearbeiter").Value = value
        End Set
    End Property

    Property FibuKontonummer As String
        Get
            Return objCmdAkt.Parameters("@FibuKontonummer").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@FibuKontonummer").Value = value
        End Set
    End Property

    Property SozialversicherungsNr As String
        Get
            Return objCmdAkt.Parameters("@SozialversicherungsNr").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@SozialversicherungsNr").Value = value
        End Set
    End Property

    Property PreisGruppe As String
        Get
            Return objCmdAkt.Parameters("@PreisGruppe").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@PreisGruppe").Value = value
        End Set
    End Property

    Property UmsatzSteuerID As String
        Get
            Return objCmdAkt.Parameters("@UmsatzSteuerID").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@UmsatzSteuerID").Value = value
        End Set
    End Property

    Property VorTextNr As String
        Get
            Return objCmdAkt.Parameters("@VorTextNr").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@VorTextNr").Value = value
        End Set
    End Property

    Property SchlussTextNr As String
        Get
            Return objCmdAkt.Parameters("@SchlussTextNr").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@SchlussTextNr").Value = value
        End Set
    End Property

    Property ZahlBedingNr As String
        Get
            Return objCmdAkt.Parameters("@ZahlBedingNr").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@ZahlBedingNr").Value = value
        End Set
    End Property

    Property VerkehrsNr As String
        Get
            Return objCmdAkt.Parameters("@VerkehrsNr").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@VerkehrsNr").Value = value
        End Set
    End Property

    Property VerlagsStammNr As String
        Get
            Return objCmdAkt.Parameters("@VerlagsStammNr").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@VerlagsStammNr").Value = value
        End Set
    End Property

    Property UnsereKundennummer As String
        Get
            Return objCmdAkt.Parameters("@Unsere_Kundennummer").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Unsere_Kundennummer").Value = value
        End Set
    End Property

    Property Kontaktperson As String
        Get
            Return objCmdAkt.Parameters("@Kontaktperson").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Kontaktperson").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Integer property over a SmallInt parameter; values outside -32768 to 32767 are accepted here
    ''' but fail when the command runs.
    ''' </summary>
    Property BAG As Integer
        Get
            Return objCmdAkt.Parameters("@BAG").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@BAG").Value = value
        End Set
    End Property

    Property VersandArt As String
        Get
            Return objCmdAkt.Parameters("@VersandArt").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@VersandArt").Value = value
        End Set
    End Property

    ''' <summary>
    ''' After a load, a bit column arrives as the string "True" or "False", which this getter
    ''' converts back to a Boolean.
    ''' </summary>
    Property Bestell_Verlagsauslieferung As Boolean
        Get
            Return objCmdAkt.Parameters("@Bestell_Verlagsauslieferung").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Bestell_Verlagsauslieferung").Value = value
        End Set
    End Property

    Property Franko As Double
        Get
            Return objCmdAkt.Parameters("@Franko_ab").Value
        End Get
        Set(value As Double)
            objCmdAkt.Parameters("@Franko_ab").Value = value
        End Set
    End Property

    ''' <summary>
    ''' A Double stored in a Money parameter; the SQL Server money type keeps four decimal places.
    ''' </summary>
    Property Rabatt_Limit As Double
        Get
            Return objCmdAkt.Parameters("@Rabatt_Limit").Value
        End Get
        Set(value As Double)
            objCmdAkt.Parameters("@Rabatt_Limit").Value = value
        End Set
    End Property

    Property Kreditlimit As Double
        Get
            Return objCmdAkt.Parameters("@Kreditlimit").Value
        End Get
        Set(value As Double)
            objCmdAkt.Parameters("@Kreditlimit").Value = value
        End Set
    End Property

    Property Anlagedatum As Date
        Get
            Return objCmdAkt.Parameters("@Anlagedatum").Value
        End Get
        Set(value As Date)
            objCmdAkt.Parameters("@Anlagedatum").Value = value
        End Set
    End Property

    Property Geburtstag As Date
        Get
            Return objCmdAkt.Parameters("@Geburtstag").Value
        End Get
        Set(value As Date)
            objCmdAkt.Parameters("@Geburtstag").Value = value
        End Set
    End Property

    Property Letzte_Änderung As Date
        Get
            Return objCmdAkt.Parameters("@Letzte_Änderung").Value
        End Get
        Set(value As Date)
            objCmdAkt.Parameters("@Letzte_Änderung").Value = value
        End Set
    End Property

    Property AutoBestellung_Zeit As Date
        Get
            Return objCmdAkt.Parameters("@AutoBestellung_Zeit").Value
        End Get
        Set(value As Date)
            objCmdAkt.Parameters("@AutoBestellung_Zeit").Value = value
        End Set
    End Property

    Property Homepage As String
        Get
            Return objCmdAkt.Parameters("@Homepage").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Homepage").Value = value
        End Set
    End Property

    Property Mitgliedsnummer As String
        Get
            Return objCmdAkt.Parameters("@Mitgliedsnummer").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Mitgliedsnummer").Value = value
        End Set
    End Property

    Property KundenKartenNr As String
        Get
            Return objCmdAkt.Parameters("@KundenKartenNr").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@KundenKartenNr").Value = value
        End Set
    End Property

    Property Bankeinzung As Boolean
        Get
            Return objCmdAkt.Parameters("@Bankeinzug").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Bankeinzug").Value = value
        End Set
    End Property

    Property Nachricht_Bestelleingang_eMail As Boolean
        Get
            Return objCmdAkt.Parameters("@Nachricht_Bestelleingang_eMail").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Nachricht_Bestelleingang_eMail").Value = value
        End Set
    End Property

    Property Nachricht_Bestelleingang_SMS As Boolean
        Get
            Return objCmdAkt.Parameters("@Nachricht_Bestelleingang_SMS").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Nachricht_Bestelleingang_SMS").Value = value
        End Set
    End Property

    Property Nachricht_Fehlermeldung_eMail As Boolean
        Get
            Return objCmdAkt.Parameters("@Nachricht_Fehlermeldung_eMail").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Nachricht_Fehlermeldung_eMail").Value = value
        End Set
    End Property

    Property Nachricht_Fehlermeldung_SMS As Boolean
        Get
            Return objCmdAkt.Parameters("@Nachricht_Fehlermeldung_SMS").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Nachricht_Fehlermeldung_SMS").Value = value
        End Set
    End Property

    Property Nachricht_Wareneingang_eMail As Boolean
        Get
            Return objCmdAkt.Parameters("@Nachricht_Wareneingang_eMail").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Nachricht_Wareneingang_eMail").Value = value
        End Set
    End Property

    Property Nachricht_Wareneingang_SMS As Boolean
        Get
            Return objCmdAkt.Parameters("@Nachricht_Wareneingang_SMS").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Nachricht_Wareneingang_SMS").Value = value
        End Set
    End Property

    ''' <summary>
    ''' On the insert command an unset Boolean parameter holds Nothing, which this getter converts
    ''' to False.
    ''' </summary>
    Property FirmenKunde As Boolean
        Get
            Return objCmdAkt.Parameters("@FirmenKunde").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@FirmenKunde").Value = value
        End Set
    End Property

    Property Auto_RechnungsErstellung As Boolean
        Get
            Return objCmdAkt.Parameters("@Auto_RechnungsErstellung").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Auto_RechnungsErstellung").Value = value
        End Set
    End Property

    Property Könemann As Boolean
        Get
            Return objCmdAkt.Parameters("@Könemann").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Könemann").Value = value
        End Set
    End Property

    Property Kundendatenblatt_Gedruckt As Boolean
        Get
            Return objCmdAkt.Parameters("@Kundendatenblatt_Gedruckt").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Kundendatenblatt_Gedruckt").Value = value
        End Set
    End Property

    Property Vormerken As Boolean
        Get
            Return objCmdAkt.Parameters("@Vormerken").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Vormerken").Value = value
        End Set
    End Property

    Property VNAusAdresse As Boolean
        Get
            Return objCmdAkt.Parameters("@VNAusAdresse").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@VNAusAdresse").Value = value
        End Set
    End Property

    Property Organschaft As Boolean
        Get
            Return objCmdAkt.Parameters("@Organschaft").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Organschaft").Value = value
        End Set
    End Property

    Property VVAAuslieferung As Boolean
        Get
            Return objCmdAkt.Parameters("@VVAAuslieferung").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@VVAAuslieferung").Value = value
        End Set
    End Property

    Property BestGruppieren As Boolean
        Get
            Return objCmdAkt.Parameters("@BestGruppieren").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@BestGruppieren").Value = value
        End Set
    End Property

    Property Anrufen As Boolean
        Get
            Return objCmdAkt.Parameters("@Anrufen").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Anrufen").Value = value
        End Set
    End Property

    Property AutoBestellung As Boolean
        Get
            Return objCmdAkt.Parameters("@AutoBestellung").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@AutoBestellung").Value = value
        End Set
    End Property

    Property Markiert As Boolean
        Get
            Return objCmdAkt.Parameters("@Markiert").Value
        End Get
        Set(value As Boolean)
            objCmdAkt.Parameters("@Markiert").Value = value
        End Set
    End Property

    Property Verlagsauslieferung As String
        Get
            Return objCmdAkt.Parameters("@Verlagsauslieferung").Value
        End Get
        Set(value As String)
            objCmdAkt.Parameters("@Verlagsauslieferung").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Double over a Float parameter, so the value is passed without changing its numeric type.
    ''' </summary>
    Property Jahresguthaben As Double
        Get
            Return objCmdAkt.Parameters("@Jahresguthaben").Value
        End Get
        Set(value As Double)
            objCmdAkt.Parameters("@Jahresguthaben").Value = value
        End Set
    End Property

    Property AktuellesGuthaben As Double
        Get
            Return objCmdAkt.Parameters("@AktuellesGuthaben").Value
        End Get
        Set(value As Double)
            objCmdAkt.Parameters("@AktuellesGuthaben").Value = value
        End Set
    End Property

    Property Skonto As Double
        Get
            Return objCmdAkt.Parameters("@Skonto").Value
        End Get
        Set(value As Double)
            objCmdAkt.Parameters("@Skonto").Value = value
        End Set
    End Property

    Property Rabatt As Double
        Get
            Return objCmdAkt.Parameters("@Rabatt").Value
        End Get
        Set(value As Double)
            objCmdAkt.Parameters("@Rabatt").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Integer property over a TinyInt parameter, which holds 0 to 255; for example, 300 is
    ''' accepted here but fails when the command runs.
    ''' </summary>
    Property VersandBedingung As Integer
        Get
            Return objCmdAkt.Parameters("@VersandBedingung").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@VersandBedingung").Value = value
        End Set
    End Property

    Property Rechnungskopien As Integer
        Get
            Return objCmdAkt.Parameters("@Rechnungskopien").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@Rechnungskopien").Value = value
        End Set
    End Property

    Property Remissionstage As Integer
        Get
            Return objCmdAkt.Parameters("@Remissionstage").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@Remissionstage").Value = value
        End Set
    End Property

    Property AbobenachrichtigungspreisKz As Integer
        Get
            Return objCmdAkt.Parameters("@AbobenachrichtigungspreisKz").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@AbobenachrichtigungspreisKz").Value = value
        End Set
    End Property

    Property FormVorlage01 As Integer
        Get
            Return objCmdAkt.Parameters("@FormVorlage01").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@FormVorlage01").Value = value
        End Set
    End Property

    Property FormVorlage02 As Integer
        Get
            Return objCmdAkt.Parameters("@FormVorlage02").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@FormVorlage02").Value = value
        End Set
    End Property

    Property Bonität As Integer
        Get
            Return objCmdAkt.Parameters("@Bonität").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@Bonität").Value = value
        End Set
    End Property

    Property MitgliedIn As Integer
        Get
            Return objCmdAkt.Parameters("@MitgliedIn").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@MitgliedIn").Value = value
        End Set
    End Property

    ''' <summary>
    ''' SmallInt parameter, so the Integer value must stay within -32768 to 32767 when the command
    ''' runs.
    ''' </summary>
    Property Zahlungsfrist As Integer
        Get
            Return objCmdAkt.Parameters("@Zahlungsfrist").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@Zahlungsfrist").Value = value
        End Set
    End Property

    Property Skontofrist As Integer
        Get
            Return objCmdAkt.Parameters("@Skontofrist").Value
        End Get
        Set(value As Integer)
            objCmdAkt.Parameters("@Skontofrist").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Registers one parameter on the given command and records its parameter/column pair in the
    ''' three collections. The list builders and GetParameterNameFromFieldName read that pair later.
    ''' Registration order decides column order in the generated SQL.
    ''' </summary>
    Private Sub AddParameter(objCmd As SqlClient.SqlCommand, ParName As String, Typ As SqlDbType, Optional Size As Integer = -1, Optional FeldName As String = "")

        ' A size is passed only when it is positive. The default -1 and an omitted argument both
        ' go to the overload without a size.
        If Size > 0 Then
            objCmd.Parameters.Add(ParName, Typ, Size)
        Else
            objCmd.Parameters.Add(ParName, Typ)
        End If
        Try
            ' With no explicit column name, the column name is the parameter name without its
            ' first character, up to 50 characters; for example, "@Suchname" gives "Suchname".
            If FeldName = "" Then
                ' The unkeyed add comes first and keeps registration order for the SQL builders.
                ' If a keyed add below raises on a repeated key, this entry is already in place
                ' and the error is swallowed.
                objColWerte.Add(ArrayToCollection(ParName, Mid(ParName, 2, 50), Typ))
                objColParaName.Add(ArrayToCollection(ParName, Mid(ParName, 2, 50), Typ), ParName)
                objColFieldName.Add(ArrayToCollection(ParName, Mid(ParName, 2, 50), Typ), Mid(ParName, 2, 50))
            Else
                ' An explicit name is used for columns whose names cannot be derived from a
                ' parameter name, such as the bracketed ones with spaces.
                objColWerte.Add(ArrayToCollection(ParName, FeldName, Typ))
                objColParaName.Add(ArrayToCollection(ParName, FeldName, Typ), ParName)
                objColFieldName.Add(ArrayToCollection(ParName, FeldName, Typ), FeldName)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Joins the column names of all entries with commas in registration order. For entries Gruppe
    ''' and Nummer, the result is "Gruppe,Nummer".
    ''' </summary>
    Private Function GetFeldNamen() As String
        Dim i As Short
        Dim strRes As String

        strRes = ""
        For i = 1 To objColWerte.Count
            strRes = strRes & objColWerte.item(i).item(2) & ","
        Next
        ' Drops the trailing comma. With an empty collection the length is 0, and Left with a
        ' length of -1 raises an ArgumentException.
        Return Left(strRes, Len(strRes) - 1)
    End Function

    Private Function GetParameterNamen() As String
        Dim i As Short
        Dim strRes As String

        strRes = ""
        For i = 1 To objColWerte.Count
            strRes = strRes & objColWerte.item(i).item(1) & ","
        Next
        Return Left(strRes, Len(strRes) - 1)
    End Function

    Private Function GetFeldParaListe() As String
        Dim i As Short
        Dim strRes As String

        strRes = ""
        For i = 1 To objColWerte.Count
            strRes = strRes & objColWerte.item(i).item(2) & "=" & objColWerte.item(i).item(1) & ","
        Next
        Return Left(strRes, Len(strRes) - 1)
    End Function

    Private Function GetParameterNameFromFieldName(FieldName As String) As String
        Dim i As Short

        For i = 1 To objColWerte.Count
            If objColWerte.item(i).item(2) = FieldName Or objColWerte.item(i).item(2) = "[" & FieldName & "]" Then
                Return objColWerte.item(i).item(1)
            End If
        Next
        ' No entry matched; LoadFromDatabase then leaves that column unloaded.
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds both commands from one parameter list, registered once per command, then leaves the
    ''' insert command active. Both commands are created without a connection; SaveToDatabase
    ''' assigns it.
    ''' </summary>
    Public Sub New()
        objColParaName = New Collection
        objColFieldName = New Collection
        objColWerte = New Collection
        ' The collections are empty here, so the list builders see only the insert command's
        ' entries.
        objCmdAdd = New SqlClient.SqlCommand
        AddParameter(objCmdAdd, "@Gruppe", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Nummer", SqlDbType.Int)
        AddParameter(objCmdAdd, "@Suchname", SqlDbType.VarChar, 40)
        AddParameter(objCmdAdd, "@Anrede", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@Anrede_Titel", SqlDbType.VarChar, 40)
        AddParameter(objCmdAdd, "@Name1", SqlDbType.VarChar, 40)
        AddParameter(objCmdAdd, "@Name2", SqlDbType.VarChar, 40)
        AddParameter(objCmdAdd, "@Strasse", SqlDbType.VarChar, 40)
        AddParameter(objCmdAdd, "@Land", SqlDbType.VarChar, 3)
        AddParameter(objCmdAdd, "@PLZ", SqlDbType.VarChar, 8)
        AddParameter(objCmdAdd, "@Ort", SqlDbType.VarChar, 40)
        AddParameter(objCmdAdd, "@Telefon", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@Fax", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@eMail", SqlDbType.VarChar, 80)
        AddParameter(objCmdAdd, "@Handy", SqlDbType.VarChar, 20)
        AddParameter(objCmdAdd, "@UserDefTelefonBezeichnung", SqlDbType.VarChar, 20)
        AddParameter(objCmdAdd, "@UserDefTelefon", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@Briefanrede", SqlDbType.VarChar, 80)
        AddParameter(objCmdAdd, "@zuHänden", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@Bemerkung", SqlDbType.Text)
        ' The creation date is registered with size 8, unlike the other DateTime parameters.
        AddParameter(objCmdAdd, "@AnlageDatum", SqlDbType.DateTime, 8)
        AddParameter(objCmdAdd, "@Markiert", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@BankName", SqlDbType.VarChar, 40)
        AddParameter(objCmdAdd, "@BLZ", SqlDbType.VarChar, 10)
        AddParameter(objCmdAdd, "@BankKontoNummer", SqlDbType.VarChar, 10)
        AddParameter(objCmdAdd, "@KontoInhaber", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@Bankeinzug", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Bearbeiter", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@Rabatt", SqlDbType.Float)
        AddParameter(objCmdAdd, "@Zahlungsfrist", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Skontofrist", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Skonto", SqlDbType.Float)
        AddParameter(objCmdAdd, "@Preisgruppe", SqlDbType.VarChar, 10)
        AddParameter(objCmdAdd, "@FibuKontonummer", SqlDbType.VarChar, 12)
        AddParameter(objCmdAdd, "@VersandBedingung", SqlDbType.TinyInt)
        AddParameter(objCmdAdd, "@Rabatt_Limit", SqlDbType.Money)
        AddParameter(objCmdAdd, "@Kreditlimit", SqlDbType.Money)
        AddParameter(objCmdAdd, "@UmsatzSteuerID", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@SozialversicherungsNr", SqlDbType.VarChar, 20)
        AddParameter(objCmdAdd, "@Geburtstag", SqlDbType.DateTime)
        AddParameter(objCmdAdd, "@Nachricht_Bestelleingang_email", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Nachricht_Bestelleingang_SMS", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Nachricht_Fehlermeldung_email", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Nachricht_Fehlermeldung_SMS", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Nachricht_Wareneingang_email", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Nachricht_Wareneingang_SMS", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@VorTextNr", SqlDbType.Char, 5)
        AddParameter(objCmdAdd, "@SchlussTextNr", SqlDbType.Char, 5)
        AddParameter(objCmdAdd, "@ZahlBedingNr", SqlDbType.Char, 5)
        AddParameter(objCmdAdd, "@Firmenkunde", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Rechnungskopien", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@AboBenachrichtigungspreisKZ", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Auto_RechnungsErstellung", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@VerkehrsNr", SqlDbType.VarChar, 10)
        AddParameter(objCmdAdd, "@VerlagsStammNr", SqlDbType.VarChar, 100)
        AddParameter(objCmdAdd, "@Verlagsauslieferung", SqlDbType.VarChar, 30)
        ' The column name is passed in brackets because it contains a space, which the derived
        ' name from the parameter could not express.
        AddParameter(objCmdAdd, "@Unsere_Kundennummer", SqlDbType.VarChar, 15, "[Unsere Kundennummer]")
        AddParameter(objCmdAdd, "@Kontaktperson", SqlDbType.VarChar, 30)
        AddParameter(objCmdAdd, "@BAG", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Versandart", SqlDbType.VarChar, 3)
        AddParameter(objCmdAdd, "@Bestell_Verlagsauslieferung", SqlDbType.Bit)
        ' Size is left out, so the parameter is registered without a size, and the bracketed
        ' column name is given explicitly.
        AddParameter(objCmdAdd, "@Franko_ab", SqlDbType.Money, , "[Franko ab]")
        AddParameter(objCmdAdd, "@Könemann", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Remissionstage", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Kundendatenblatt_Gedruckt", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Homepage", SqlDbType.VarChar, 50)
        AddParameter(objCmdAdd, "@Vormerken", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@VNAusAdresse", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Bonität", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Jahresguthaben", SqlDbType.Float)
        AddParameter(objCmdAdd, "@AktuellesGuthaben", SqlDbType.Float)
        AddParameter(objCmdAdd, "@Organschaft", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@Letzte_Änderung", SqlDbType.DateTime)
        AddParameter(objCmdAdd, "@VVAAuslieferung", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@BestGruppieren", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@MitgliedIn", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@Mitgliedsnummer", SqlDbType.VarChar, 20)
        AddParameter(objCmdAdd, "@Anrufen", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@AutoBestellung", SqlDbType.Bit)
        AddParameter(objCmdAdd, "@AutoBestellung_Zeit", SqlDbType.DateTime)
        AddParameter(objCmdAdd, "@FormVorlage01", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@FormVorlage02", SqlDbType.SmallInt)
        AddParameter(objCmdAdd, "@KundenKartenNr", SqlDbType.VarChar, 20)
        ' Produces text such as INSERT INTO Adressen(Gruppe,Nummer,Suchname,...) VALUES
        ' (@Gruppe,@Nummer,@Suchname,...), with columns and parameters in the same order.
        objCmdAdd.CommandText = "INSERT INTO Adressen(" & GetFeldNamen() & ") VALUES (" & GetParameterNamen() & ")"

        ' Fresh collections keep the insert's entries out of the update's lists; without this
        ' reset, the SET list would name every column twice. From here on, objColWerte describes
        ' the update command, which is the one LoadFromDatabase fills.
        objColParaName = New Collection
        objColFieldName = New Collection
        objColWerte = New Collection
        ' Registers the same parameters, types and sizes as the insert command, in the same order,
        ' so both commands accept the same property values.
        objCmdUpdate = New SqlClient.SqlCommand
        AddParameter(objCmdUpdate, "@Gruppe", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Nummer", SqlDbType.Int)
        AddParameter(objCmdUpdate, "@Suchname", SqlDbType.VarChar, 40)
        AddParameter(objCmdUpdate, "@Anrede", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@Anrede_Titel", SqlDbType.VarChar, 40)
        AddParameter(objCmdUpdate, "@Name1", SqlDbType.VarChar, 40)
        AddParameter(objCmdUpdate, "@Name2", SqlDbType.VarChar, 40)
        AddParameter(objCmdUpdate, "@Strasse", SqlDbType.VarChar, 40)
        AddParameter(objCmdUpdate, "@Land", SqlDbType.VarChar, 3)
        AddParameter(objCmdUpdate, "@PLZ", SqlDbType.VarChar, 8)
        AddParameter(objCmdUpdate, "@Ort", SqlDbType.VarChar, 40)
        AddParameter(objCmdUpdate, "@Telefon", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@Fax", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@eMail", SqlDbType.VarChar, 80)
        AddParameter(objCmdUpdate, "@Handy", SqlDbType.VarChar, 20)
        AddParameter(objCmdUpdate, "@UserDefTelefonBezeichnung", SqlDbType.VarChar, 20)
        AddParameter(objCmdUpdate, "@UserDefTelefon", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@Briefanrede", SqlDbType.VarChar, 80)
        AddParameter(objCmdUpdate, "@zuHänden", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@Bemerkung", SqlDbType.Text)
        AddParameter(objCmdUpdate, "@AnlageDatum", SqlDbType.DateTime, 8)
        AddParameter(objCmdUpdate, "@Markiert", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@BankName", SqlDbType.VarChar, 40)
        AddParameter(objCmdUpdate, "@BLZ", SqlDbType.VarChar, 10)
        AddParameter(objCmdUpdate, "@BankKontoNummer", SqlDbType.VarChar, 10)
        AddParameter(objCmdUpdate, "@KontoInhaber", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@Bankeinzug", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Bearbeiter", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@Rabatt", SqlDbType.Float)
        AddParameter(objCmdUpdate, "@Zahlungsfrist", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Skontofrist", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Skonto", SqlDbType.Float)
        AddParameter(objCmdUpdate, "@Preisgruppe", SqlDbType.VarChar, 10)
        AddParameter(objCmdUpdate, "@FibuKontonummer", SqlDbType.VarChar, 12)
        AddParameter(objCmdUpdate, "@VersandBedingung", SqlDbType.TinyInt)
        AddParameter(objCmdUpdate, "@Rabatt_Limit", SqlDbType.Money)
        AddParameter(objCmdUpdate, "@Kreditlimit", SqlDbType.Money)
        AddParameter(objCmdUpdate, "@UmsatzSteuerID", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@SozialversicherungsNr", SqlDbType.VarChar, 20)
        AddParameter(objCmdUpdate, "@Geburtstag", SqlDbType.DateTime)
        AddParameter(objCmdUpdate, "@Nachricht_Bestelleingang_email", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Nachricht_Bestelleingang_SMS", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Nachricht_Fehlermeldung_email", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Nachricht_Fehlermeldung_SMS", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Nachricht_Wareneingang_email", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Nachricht_Wareneingang_SMS", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@VorTextNr", SqlDbType.Char, 5)
        AddParameter(objCmdUpdate, "@SchlussTextNr", SqlDbType.Char, 5)
        AddParameter(objCmdUpdate, "@ZahlBedingNr", SqlDbType.Char, 5)
        AddParameter(objCmdUpdate, "@Firmenkunde", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Rechnungskopien", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@AboBenachrichtigungspreisKZ", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Auto_RechnungsErstellung", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@VerkehrsNr", SqlDbType.VarChar, 10)
        AddParameter(objCmdUpdate, "@VerlagsStammNr", SqlDbType.VarChar, 100)
        AddParameter(objCmdUpdate, "@Verlagsauslieferung", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@Unsere_Kundennummer", SqlDbType.VarChar, 15, "[Unsere Kundennummer]")
        AddParameter(objCmdUpdate, "@Kontaktperson", SqlDbType.VarChar, 30)
        AddParameter(objCmdUpdate, "@BAG", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Versandart", SqlDbType.VarChar, 3)
        AddParameter(objCmdUpdate, "@Bestell_Verlagsauslieferung", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Franko_ab", SqlDbType.Money, , "[Franko ab]")
        AddParameter(objCmdUpdate, "@Könemann", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Remissionstage", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Kundendatenblatt_Gedruckt", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Homepage", SqlDbType.VarChar, 50)
        AddParameter(objCmdUpdate, "@Vormerken", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@VNAusAdresse", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Bonität", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Jahresguthaben", SqlDbType.Float)
        AddParameter(objCmdUpdate, "@AktuellesGuthaben", SqlDbType.Float)
        AddParameter(objCmdUpdate, "@Organschaft", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@Letzte_Änderung", SqlDbType.DateTime)
        AddParameter(objCmdUpdate, "@VVAAuslieferung", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@BestGruppieren", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@MitgliedIn", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@Mitgliedsnummer", SqlDbType.VarChar, 20)
        AddParameter(objCmdUpdate, "@Anrufen", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@AutoBestellung", SqlDbType.Bit)
        AddParameter(objCmdUpdate, "@AutoBestellung_Zeit", SqlDbType.DateTime)
        AddParameter(objCmdUpdate, "@FormVorlage01", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@FormVorlage02", SqlDbType.SmallInt)
        AddParameter(objCmdUpdate, "@KundenKartenNr", SqlDbType.VarChar, 20)
        ' The SET list also covers Gruppe and Nummer, and the WHERE clause reuses those same
        ' parameters. The key and the stored values therefore always come from the same two
        ' parameters.
        objCmdUpdate.CommandText = "UPDATE Adressen SET " & GetFeldParaListe() & " WHERE Gruppe=@Gruppe AND Nummer=@Nummer"

        ' Until LoadFromDatabase runs, properties read and write the insert command's parameters.
        objCmdAkt = objCmdAdd
    End Sub

End Class
