Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports Client = UpdateKPPAT_Netz_Client

''' <summary>
''' End-to-end tests of the client's Setup window. Each test instance builds its own machine
''' directory through the field initializers, with registry registration, special folders and a temp
''' folder. Each test runs inside ImFenster on its own STA thread and opens the window through
''' Starten. It clicks buttons and checks the outcome in the frontend database (read by Abfrage),
''' files, the registry and the module globals. A Dialoge object must exist before the click that
''' opens a modal window, because it answers and records those windows from its timer.
''' </summary>
Public Class ClientTests
    ''' <summary>
    ''' Runs once per test because xUnit creates a new instance of the class for each test.
    ''' </summary>
    Private ReadOnly mMaschine As String = NeueMaschine()
    ''' <summary>
    ''' Joined with "/" here, while the program joins with "\", as the shortcut check below shows.
    ''' </summary>
    Private ReadOnly mFrontend As String = mMaschine & "/KPPAT/KPPAT.accde"
    Private ReadOnly mServer As String = Environment.MachineName & "\SQLEXPRESS"

    ''' <summary>
    ''' Opens the program's window; each start of the program begins with empty globals.
    ''' </summary>
    Private Function Starten() As Client.Setup
        ' Module globals outlive a single test in the same process, so they are cleared before
        ' each start.
        Client.KPPFunktionen.gInstallPfad = Nothing
        Client.KPPFunktionen.gClientText = Nothing
        ' The default instance belongs to the current thread, so each ImFenster thread gets a new
        ' window.
        Dim f As Client.Setup = Client.My.MyProject.Forms.Setup
        f.Show()
        Return f
    End Function

    Private Function Parameter(pDatei As String, pName As String) As String
        ' pName goes into the SQL text unquoted, so it must not contain a quote.
        Return Abfrage(pDatei, "SELECT Parameterwert FROM _tabSystemparameter WHERE Parametername = '" & pName & "'")
    End Function

    <Fact>
    Sub Start_liest_Frontend_und_bietet_Update_an()
        ImFenster(Sub()
                      Dim f As Client.Setup = Starten()
                      Assert.StartsWith("Update KPPAT 7.91 (Netzwerkinstallation - Client)", f.Text)
                      ' The version 7.90 shown here is read from the installed frontend's
                      ' VersionFuerUpdate.
                      Assert.Equal("Das KPPAT-Frontend muss von Version 7.90 auf Version 7.91 aktualisiert werden", f.OfficePfad.Text)
                      Assert.True(f.KPPAT_Installation.Enabled)
                      ' These values come from the old frontend at start, and KPPUpdate later
                      ' writes them into the new one.
                      Assert.Equal(mServer, Client.KPPFunktionen.gUrsprungsServer)
                      Assert.Equal("stand-in-oledb-0001", Client.KPPFunktionen.gUrsprungsOLEDB)
                      Assert.Equal("stand-in-odbc-0001", Client.KPPFunktionen.gUrsprungsODBC)
                      Assert.EndsWith("/Office16/MSACCESS.EXE", Client.KPPFunktionen.gAccessPfad)
                  End Sub)
    End Sub

    <Fact>
    Sub Start_ohne_Registrierung_zeigt_KPPNichtRegistriert()
        ImFenster(Sub()
                      Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\LORDAVEX\KPPATSQL")
                      ' Created before Starten because the notice opens during start; it is not a
                      ' MsgBox, so its form name is recorded.
                      Dim d As New Dialoge
                      Dim f As Client.Setup = Starten()
                      Assert.Equal({"KPPNichtRegistriert"}, d.Texte)
                      Assert.Equal("Frontendsuche beendet, kein Frontend gefunden", f.OfficePfad.Text)
                      Assert.False(f.KPPAT_Installation.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Sicherung_kopiert_das_installierte_Frontend()
        ImFenster(Sub()
                      Dim f As Client.Setup = Starten()
                      Dim d As New Dialoge
                      f.Datensichern.PerformClick()
                      Dim s As Client.Datensicherung = Client.My.MyProject.Forms.Datensicherung
                      s.Datenpfad.Text = mMaschine & "/sicherung"
                      s.Sicherung.PerformClick()
                      Assert.Contains("Sicherung der alten Version war erfolgreich", d.Alle)
                      ' Single fails if the backup created more than one folder.
                      Dim strOrdner As String = Directory.GetDirectories(mMaschine & "/sicherung").Single()
                      Assert.Matches("/KPPAT_Sicherung_\d{8}_\d{6}$", strOrdner)
                      Assert.Equal({"KPPAT.accde", "KPPAT.ico"}, Directory.GetFiles(strOrdner).Select(Function(n) Path.GetFileName(n)).OrderBy(Function(n) n))
                      ' The copy keeps the old version, so it is the frontend as it was before the
                      ' update.
                      Assert.Equal("7.90", Parameter(strOrdner & "/KPPAT.accde", "VersionFuerUpdate"))
                  End Sub)
    End Sub

    <Fact>
    Sub Sicherung_verlangt_Ordner_und_meldet_Fehlschlag()
        ImFenster(Sub()
                      Dim f As Client.Setup = Starten()
                      Dim d As New Dialoge
                      f.Datensichern.PerformClick()
                      Dim s As Client.Datensicherung = Client.My.MyProject.Forms.Datensicherung
                      ' An empty path is rejected before anything is logged or copied.
                      s.Sicherung.PerformClick()
                      Assert.Contains("Bitte geben Sie den Sicherungspfad an", d.Alle)
                      ' A folder below a file cannot be written.
                      s.Datenpfad.Text = mFrontend
                      s.Sicherung.PerformClick()
                      ' The backup window stayed open after the first message, so the same
                      ' instance is clicked again.
                      Assert.Contains("Sicherung der alten Version war nicht erfolgreich", d.Alle)
                  End Sub)
    End Sub

    <Fact>
    Sub Update_installiert_791_mit_den_alten_Verbindungen_und_Verknuepfungen()
        ImFenster(Sub()
                      ' An older installation holds the frontend as KPPAT.mde, which is read first.
                      File.Move(mFrontend, mMaschine & "/KPPAT/KPPAT.mde")
                      Dim f As Client.Setup = Starten()
                      Dim d As New Dialoge
                      f.KPPAT_Installation.PerformClick()
                      Assert.Contains("erfolgreich auf Version 7.91 aktualisiert", d.Alle)
                      ' KPPUpdate removes the old mde so that a later start reads the new accde.
                      Assert.False(File.Exists(mMaschine & "/KPPAT/KPPAT.mde"))
                      Assert.True(File.Exists(mMaschine & "/KPPAT/KPPAT.ico"))
                      Assert.Equal("7.91", Parameter(mFrontend, "VersionFuerUpdate"))
                      Assert.Equal(mServer, Parameter(mFrontend, "SQLServer"))
                      Assert.Equal("stand-in-odbc-0001", Abfrage(mFrontend, "SELECT Verbindung FROM _tabVerbindungen WHERE VArt = 'ODBC' AND DBName = '" & mServer & "'"))
                      Dim strLink As String = mMaschine & "/folders/AllUsersDesktop/KPP Auswahltool SQL.lnk"
                      ' The shortcut passes the frontend path, joined with a backslash, as its
                      ' argument.
                      Assert.Contains("Arguments=""" & mMaschine & "/KPPAT\KPPAT.accde""", File.ReadAllText(strLink))
                      Assert.Equal(strLink, Registry.LocalMachine.OpenSubKey("SOFTWARE\LORDAVEX\KPPATSQL").GetValue("DesktopLink").ToString.Replace("\", "/"))
                      Assert.True(File.Exists(mMaschine & "/folders/AllUsersStartmenu/KPP Auswahltool SQL.lnk"))
                      f.Abbrechen.PerformClick()
                      ' The closed window is disposed, so this start gets a new default instance
                      ' that reads the now updated frontend.
                      f = Starten()
                      Assert.Equal("Das Frontend ist bereits aktuell", f.OfficePfad.Text)
                      Assert.False(f.KPPAT_Installation.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Update_verweigert_geoeffnetes_Frontend()
        ImFenster(Sub()
                      Dim f As Client.Setup = Starten()
                      Dim d As New Dialoge
                      ' FileShare.None makes the frontend count as open, and the lock lasts only
                      ' for the click.
                      Using New FileStream(mFrontend, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                          f.KPPAT_Installation.PerformClick()
                      End Using
                      Assert.Contains("noch geöffnet", d.Alle)
                      Assert.Equal("7.90", Parameter(mFrontend, "VersionFuerUpdate"))
                  End Sub)
    End Sub

    <Fact>
    Sub Update_meldet_fehlgeschlagene_Verknuepfung()
        ImFenster(Sub()
                      ' Without the special folders, creating the shortcuts fails, and the whole
                      ' update is reported as failed even though the files were copied.
                      Directory.Delete(mMaschine & "/folders", True)
                      Dim f As Client.Setup = Starten()
                      Dim d As New Dialoge
                      f.KPPAT_Installation.PerformClick()
                      Assert.Contains("Update des KPP Auswahltools war nicht erfolgreich", d.Alle)
                  End Sub)
    End Sub

    <Fact>
    Sub Abbruch_schliesst_Protokoll_und_zeigt_es()
        ImFenster(Sub()
                      Dim f As Client.Setup = Starten()
                      ' The first modal window is answered Yes, which leads to the log being
                      ' opened in notepad.
                      Dim d As New Dialoge(DialogResult.Yes)
                      Assert.Equal(Client.KPPFunktionen.gLogdatei, NotepadAufruf(mMaschine, AddressOf f.Abbrechen.PerformClick))
                      Assert.True(f.IsDisposed)
                      ' gLogW has no AutoFlush, so the file holds this line only after closing has
                      ' flushed the writer.
                      Assert.Contains("Version des Frontends: 7.90", File.ReadAllText(Client.KPPFunktionen.gLogdatei))
                  End Sub)
    End Sub
End Class
