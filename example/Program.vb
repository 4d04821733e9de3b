' The host's part: creates clsCDBib, connects it as configured in App.config and calls the
' methods named on the command line, e.g.
'   Example.exe SetPicturePath /tmp/cover/ + SEARCH_ISBN 9783161484100 True True
' The single argument Form2 opens the manual test window instead.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Windows.Forms

Module Program

    Function Main(ByVal args() As String) As Integer
        ' Mono's WCF completes a call through the thread's synchronization context, which a
        ' window's context only serves from a message loop: the host keeps the default context.
        WindowsFormsSynchronizationContext.AutoInstall = False
        ' The library reads prices as the shop's German Windows does.
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("de-DE")
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
        If args.Length = 1 AndAlso args(0) = "Form2" Then
            Application.Run(New Form2)
            Return 0
        End If

        Dim Bib As New clsCDBib
        Dim ConString As String = ConfigurationManager.ConnectionStrings("Shop").ConnectionString
        Bib.SetConnectString(ConString)
        Bib.ProgID = ConfigurationManager.AppSettings("ProgID")

        Dim Aufruf As New List(Of Object)
        For Each Arg As String In args.Concat({"+"})
            If Arg <> "+" Then
                Aufruf.Add(Arg)
            ElseIf Aufruf.Count > 0 Then
                Try
                    Dim Ergebnis As Object = CallByName(Bib, CStr(Aufruf(0)), CallType.Method, Aufruf.Skip(1).ToArray())
                    Console.WriteLine(Aufruf(0) & ": " & If(Ergebnis Is Nothing, "(nothing)", Ergebnis.ToString()))
                Catch ex As Exception
                    Console.WriteLine(Aufruf(0) & " failed: " & If(ex.InnerException, ex).Message)
                End Try
                Console.WriteLine("Anfragen/Treffer KNV " & Bib.KNVAnfrage & "/" & Bib.KNVTreffer & ", VLB " & Bib.VLBAnfrage & "/" & Bib.VLBTreffer &
                                  ", KOE " & Bib.KoeAnfrage & "/" & Bib.KoeTreffer & ", Libri " & Bib.LibriAnfrage & "/" & Bib.LibriTreffer &
                                  ", Umbreit " & Bib.UmbreitAnfrage & "/" & Bib.UmbreitTreffer)
                Aufruf.Clear()
            End If
        Next

        Try
            Using Con As New SqlConnection(ConString)
                Con.Open()
                Dim Cmd As New SqlCommand("SELECT T.Artikelident, T.EAN, A.Bezeichnung, A.Autor, A.Verlag, A.VK FROM TMP_Artikel_SucheErgebnis T LEFT JOIN Artikel A ON A.Artikelident = T.Artikelident WHERE T.ProgID = @ProgID", Con)
                Cmd.Parameters.AddWithValue("@ProgID", Bib.ProgID)
                Using Rd As SqlDataReader = Cmd.ExecuteReader()
                    Console.WriteLine("TMP_Artikel_SucheErgebnis for ProgID " & Bib.ProgID & ":")
                    While Rd.Read()
                        Console.WriteLine("  Artikelident " & Rd("Artikelident").ToString & " | EAN " & Rd("EAN").ToString & " | " & Rd("Bezeichnung").ToString &
                                          " | " & Rd("Autor").ToString & " | " & Rd("Verlag").ToString & " | VK " & Rd("VK").ToString)
                    End While
                End Using
            End Using
        Catch ex As Exception
            Console.WriteLine("No result rows: database not reachable (" & ex.Message & ")")
        End Try
        Return 0
    End Function
End Module
