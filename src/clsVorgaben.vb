Imports Belletra.Basis
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Reads and writes settings rows (Feldname, Wert) in the table named by GetTabellenName. All
''' commands share objCon and are built once in Init.
''' </summary>
Public Class clsVorgaben
    Inherits clsBaseSQLAssembly

    'SQL-Objekte
    Private objCmdLoad As SqlCommand
    Private objCmdInsert As SqlCommand
    Private objCmdDelete As SqlCommand
    Private objCmdUpdate As SqlCommand
    Private m_MWST_Voll As Double
    Private m_MWST_Halb As Double
    Private m_MWST_Ohne As Double
    Private m_ISBN_mitStrichen As Boolean

    ''' <summary>
    ''' Returns 0 on error, 1 if created, 2 if unchanged, 3 if updated. Exceptions from the first
    ''' read are not caught here.
    ''' </summary>
    Public Function SetCustomProperty(strKey As String, Wert As String) As Integer
        'Gibt als Wert zurück
        '0=Fehler
        '1=neu angelegt
        '2=Wert nicht geändert
        '3=Wert-Feldname geändert
        Dim strAktuell As String
        Dim CE As DataRow
        Dim ds As DataSet

        strAktuell = GetCustomProperty(strKey)
        ds = New DataSet("Vorgaben")
        If strAktuell = Wert Then
            'kein Änderung: Nichts tun
            SetCustomProperty = 2
        Else
            Try
                ' An empty result means either no row or a row holding an empty value. Query again
                ' to tell which: update an existing row, insert a missing one.
                If strAktuell = "" Then
                    'Prüfen ob Key existiert
                    ''dasproperty als parameter anheängen
                    objSQL.SelectCommand.Parameters("@Feldname").Value = strKey
                    objSQL.Fill(ds)
                    If ds.Tables(0).Rows.Count > 0 Then
                        'Existiert, aber auf '' aktuelisieren
                        CE = ds.Tables(0).Rows(0)
                        If CE("Wert").ToString = Wert Then
                            SetCustomProperty = 2 'unverändert
                            Exit Function
                        Else
                            objCmdUpdate.Parameters("@Feldname").Value = strKey
                            objCmdUpdate.Parameters("@Wert").Value = Wert
                            objCmdUpdate.ExecuteNonQuery()
                            SetCustomProperty = 3 'verändert
                            Exit Function
                        End If
                    Else
                        'Nicht vorhanden: neuanlage
                        objCmdInsert.Parameters("@Feldname").Value = strKey
                        objCmdInsert.Parameters("@Wert").Value = Wert
                        objCmdInsert.ExecuteNonQuery()
                        SetCustomProperty = 1 'neu erzeugt
                        Exit Function
                    End If
                Else
                    'Existiert mit anderem Wert: aktualisieren
                    objCmdUpdate.Parameters("@Feldname").Value = strKey
                    objCmdUpdate.Parameters("@Wert").Value = Wert
                    objCmdUpdate.ExecuteNonQuery()
                    SetCustomProperty = 3 'verändert
                    Exit Function
                End If
            Catch
                ' Any failure of the query, update or insert is reported only as 0.
                SetCustomProperty = 0
            End Try
        End If
    End Function

    ''' <summary>
    ''' Uses only the first matching row. A missing key and a stored empty or NULL value both give
    ''' "".
    ''' </summary>
    Public Function GetCustomProperty(strKey As String) As String
        'Liefert ein Vorgabenwert
        '! WichTIG: In der DB muss ein Feld 'Vorgabe' vorhanden sein!!!!
        '! WICHTIG: In der DB muss in Tabelle ein Feldname 'Feldname' vorhanden sein!!!
        Dim ds As DataSet
        Dim CE As DataRow
        ds = New DataSet(GetTabellenName())
        objSQL.SelectCommand.Parameters("@Feldname").Value = strKey

        objSQL.Fill(ds)

        If ds.Tables(0).Rows.Count > 0 Then
            CE = ds.Tables(0).Rows(0)
            GetCustomProperty = CE("Wert").ToString
        Else
            GetCustomProperty = ""
        End If
    End Function

    ''' <summary>
    ''' DefaultWert applies only when no row exists. A stored empty value still returns "".
    ''' </summary>
    Public Function GetCustomProperty(strKey As String, DefaultWert As String) As String
        'Liefert ein Vorgabenwert
        '! WichTIG: In der DB muss ein Feld 'Vorgabe' vorhanden sein!!!!
        '! WICHTIG: In der DB muss in Tabelle ein Feldname 'Feldname' vorhanden sein!!!

        Dim ds As DataSet
        Dim CE As DataRow
        ds = New DataSet(GetTabellenName())
        objSQL.SelectCommand.Parameters("@Feldname").Value = strKey

        objSQL.Fill(ds)

        If ds.Tables(0).Rows.Count > 0 Then
            CE = ds.Tables(0).Rows(0)
            GetCustomProperty = CE("Wert").ToString
        Else
            GetCustomProperty = DefaultWert
        End If
    End Function

    ''' <summary>
    ''' Writes DefaultWert when the key is missing, so later reads find it as a stored value.
    ''' </summary>
    Public Function GetCustomPropertyDefault(strKey As String, DefaultWert As String) As String
        'Liefert ein Vorgabenwert
        '! WichTIG: In der DB muss ein Feld 'Vorgabe' vorhanden sein!!!!
        '! WICHTIG: In der DB muss in Tabelle ein Feldname 'Feldname' vorhanden sein!!!
        Dim ds As DataSet
        Dim CE As DataRow

        ds = New DataSet(GetTabellenName())
        objSQL.SelectCommand.Parameters("@Feldname").Value = strKey
        objSQL.Fill(ds)
        If ds.Tables(0).Rows.Count > 0 Then
            CE = ds.Tables(0).Rows(0)
            GetCustomPropertyDefault = CE("Wert").ToString
        Else 'Nicht vorhanden: neu in die Tabelle schreibe
            objCmdInsert.Parameters("@Feldname").Value = strKey
            objCmdInsert.Parameters("@Wert").Value = DefaultWert
            objCmdInsert.ExecuteNonQuery()
            GetCustomPropertyDefault = DefaultWert
        End If
    End Function


    ''' <summary>
    ''' Values above 1 are taken as percentages, e.g. 19 becomes 0.19. With
    ''' MwStFaktorFürVKBerechnung the result is 1.19 for gross prices. An unknown Art gives 0, or 1
    ''' with the flag.
    ''' </summary>
    Public Function GetMwstFaktor(Art As String, Optional MwStFaktorFürVKBerechnung As Boolean = False) As Double
        'Gibt den Vorgegebenen MWST-Satz für voll,halb bzw ohne zurück.
        'Der MWST Faktor muss zwischen 0 und 1 sein
        On Error GoTo Fehler

        If TypeName(Art) = "String" Then
            Select Case Art
                Case "voll", "1"
                    GetMwstFaktor = m_MWST_Voll
                Case "halb", "2"
                    GetMwstFaktor = m_MWST_Halb
                Case "alt", "4" 'alter Umsatzsteuer Satz 15%
                    GetMwstFaktor = 0.15
                Case Else
            End Select
        Else
            Select Case Art
                Case 1
                    GetMwstFaktor = m_MWST_Voll
                Case 2
                    GetMwstFaktor = m_MWST_Halb
                Case 4 'alter Umsatzsteuer Satz 15%
                    GetMwstFaktor = 0.15
                Case Else
            End Select
        End If
        ' A stored 1 is kept as 1, not read as 1%.
        If GetMwstFaktor > 1 Then
            GetMwstFaktor = GetMwstFaktor / 100
        End If
        If MwStFaktorFürVKBerechnung Then GetMwstFaktor = GetMwstFaktor + 1

        Exit Function
Ende:
        Exit Function
' On a runtime error the reduced rate is returned, without the added 1.
Fehler:
        Return m_MWST_Halb
        Resume Ende
    End Function

#Region " Sonderfunktionen bei den Vorgaben:"

    ''' <summary>
    ''' The select command must exist before the CDbl reads at the end, which go through
    ''' objSQL.SelectCommand.
    ''' </summary>
    Public Overridable Sub Init()

        objSQL = New SqlDataAdapter()

        'Bestimme daten (Tabelle Vorgaben)
        objCmdLoad = New SqlCommand()
        objCmdLoad.Connection = objCon
        ' The table name is joined into the SQL text. Only keys and values are passed as
        ' parameters.
        objCmdLoad.CommandText = "SELECT Wert FROM " & GetTabellenName() & " WHERE Feldname=@Feldname"
        ' SqlParameter cuts longer strings to the given size: keys to 100 characters, values to
        ' 200.
        objCmdLoad.Parameters.Add("@Feldname", SqlDbType.NVarChar, 100)
        objSQL.SelectCommand = objCmdLoad


        'Insert Befehl
        objCmdInsert = New SqlCommand()
        objCmdInsert.Connection = objCon
        objCmdInsert.CommandText = "INSERT INTO " & GetTabellenName() & "(Feldname,Wert) VALUES(@Feldname,@Wert)"
        objCmdInsert.Parameters.Add("@Feldname", SqlDbType.NVarChar, 100)
        objCmdInsert.Parameters.Add("@Wert", SqlDbType.VarChar, 200)
        objSQL.InsertCommand = objCmdInsert


        'Delete Befehl
        objCmdDelete = New SqlCommand()
        objCmdDelete.Connection = objCon
        objCmdDelete.CommandText = "DELETE FROM " & GetTabellenName() & " WHERE Feldname=@Feldname"
        objCmdDelete.Parameters.Add("@Feldname", SqlDbType.NVarChar, 100)
        objSQL.DeleteCommand = objCmdDelete

        'Update Befehl
        objCmdUpdate = New SqlCommand()
        objCmdUpdate.Connection = objCon
        objCmdUpdate.CommandText = "UPDATE " & GetTabellenName() & " SET Wert=@Wert WHERE Feldname=@Feldname"
        objCmdUpdate.Parameters.Add("@Feldname", SqlDbType.NVarChar, 100)
        objCmdUpdate.Parameters.Add("@Wert", SqlDbType.VarChar, 200)


        objSQL.UpdateCommand = objCmdUpdate

        ' A missing MwSt_voll or MwSt_halb row yields "", which CDbl cannot convert, so
        ' construction fails. CDbl parses with the current culture.
        m_MWST_Voll = CDbl(GetCustomProperty("MwSt_voll"))
        m_MWST_Halb = CDbl(GetCustomProperty("MwSt_halb"))
        m_MWST_Ohne = CDbl(GetCustomProperty("MwSt_ohne", "0"))
    End Sub


    Public Sub New(MyConn As SqlConnection)
        MyBase.New(MyConn)
        ' Runs during construction, so an override of GetTabellenName runs before the derived
        ' constructor body.
        Init()
    End Sub


#End Region


    Friend Overridable Function GetTabellenName() As String
        GetTabellenName = "Vorgaben" 'Standard
    End Function

End Class
