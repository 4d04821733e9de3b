Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

''' <summary>
''' Starts the SQL Server stand-in on a free port with a fresh database file (schema and the
''' example shop's data) for the tests of the "Shop" collection.
''' </summary>
Public Class Stellvertreter
    Implements IDisposable

    Public ReadOnly ConString As String
    Private ReadOnly Prozesse As New List(Of Process)

    Public Sub New()
        Dim Wurzel = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(Wurzel, "LiBraSBiblio.sln"))
            Wurzel = Path.GetDirectoryName(Wurzel.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Dim Datei = Path.Combine(Path.GetTempPath(), "shop-" & Guid.NewGuid().ToString("N") & ".db")
        Dim SqlPort = Starten("SqlServer.exe", """{0}"" """ & Datei & """ """ & Path.Combine(Wurzel, "src", "Schema", "Shop.sql") & """ """ & Path.Combine(Wurzel, "stubs", "SqlServer", "Beispieldaten.sql") & """")
        ConString = "Data Source=127.0.0.1," & SqlPort & ";Initial Catalog=Shop;User ID=sa;Password=shop;Pooling=false"
        Basis = "http://127.0.0.1:" & Starten("Kataloge.exe", "{0} """ & Path.Combine(Wurzel, "stubs", "Kataloge", "Katalog.xml") & """")
        ' The library's address settings, as a host's configuration file would set them.
        Dim Einstellungen = CType(GetType(clsCDBib).Assembly.GetType("LiBraSBiblio.My.MySettings").GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)
        For Each E In {"Libri_Katalog|/libri", "vva_ola_LieferbarkeitsService|/vva", "KNV_Endpoint|/knv", "VLB_BaseUrl|/vlb", "VLB_CoverUrl|/vlbcover", "Umbreit_BaseUrl|/umbreit/"}
            Einstellungen("LiBraSBiblio_" & E.Split("|"c)(0)) = Basis & E.Split("|"c)(1)
        Next
        ' As the example: Mono's WCF completes a call through the thread's synchronization
        ' context, which a window's context only serves from a message loop.
        System.Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        ' The library reads prices as the shop's German Windows does.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        CoverPfad = Path.Combine(Path.GetTempPath(), "cover-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(CoverPfad)
    End Sub

    Public ReadOnly Basis As String
    ''' <summary>What the stand-ins print while they run.</summary>
    Public ReadOnly Ausgabe As New List(Of String)
    Public ReadOnly CoverPfad As String

    ''' <summary>Starts a stand-in under Mono on a free port and waits until it accepts.</summary>
    Private Function Starten(ByVal Exe As String, ByVal Argumente As String) As Integer
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        Dim Port = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
        Dim P = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Exe) & """ " & String.Format(Argumente, Port)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Prozesse.Add(P)
        P.StandardOutput.ReadLine()
        Threading.Tasks.Task.Run(Sub()
                                     Dim Zeile = P.StandardOutput.ReadLine()
                                     While Zeile IsNot Nothing
                                         SyncLock Ausgabe
                                             Ausgabe.Add(Zeile)
                                         End SyncLock
                                         Zeile = P.StandardOutput.ReadLine()
                                     End While
                                 End Sub)
        Return Port
    End Function

    ''' <summary>A new clsCDBib as a freshly started host creates it.</summary>
    Public Function Neu(ByVal ProgID As String) As clsCDBib
        ReleaseGlobals()
        Dim Bib As New clsCDBib
        Bib.SetConnectString(ConString)
        Bib.ProgID = ProgID
        Return Bib
    End Function

    Public Function Gemeldet(ByVal Text As String) As Boolean
        SyncLock Ausgabe
            Return Ausgabe.Contains(Text)
        End SyncLock
    End Function

    Public Function Wert(ByVal Sql As String) As Object
        Using Con As New SqlConnection(ConString)
            Con.Open()
            Return New SqlCommand(Sql, Con).ExecuteScalar()
        End Using
    End Function

    Public Sub Ausfuehren(ByVal Sql As String)
        Using Con As New SqlConnection(ConString)
            Con.Open()
            Call New SqlCommand(Sql, Con).ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each P In Prozesse
            If Not P.HasExited Then P.Kill()
        Next
    End Sub
End Class

<CollectionDefinition("Shop")>
Public Class ShopSammlung
    Implements ICollectionFixture(Of Stellvertreter)
End Class

''' <summary>
''' Closes the message boxes the code opens on the calling thread (the modal loop runs this
''' timer) and keeps their texts, so that no test leaves one open.
''' </summary>
Public Class Meldungen
    Implements IDisposable
    Public ReadOnly Texte As New List(Of String)
    Private WithEvents Uhr As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}

    Private Sub Uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Uhr.Tick
        For Each F In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Texte.Add(CStr(F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F)))
            F.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class
