Imports System.IO
Imports Xunit
Imports Netz = UpdateKPPAT_Netz

Public Class NetzTests
    ''' <summary>
    ''' xUnit builds a new NetzTests for each Fact, so NeueMaschine runs once per test and each test
    ''' gets its own mMaschine, and with it its own mDatenbank and backup folder.
    ''' </summary>
    Private ReadOnly mMaschine As String = NeueMaschine()
    ''' <summary>
    ''' The local named instance that Server_suchen is expected to list and select as the only
    ''' server found.
    ''' </summary>
    Private ReadOnly mServer As String = Environment.MachineName & "\SQLEXPRESS"
    ''' <summary>
    ''' Connection.Open finds a database by turning the Data Source SERVER\SQLEXPRESS into the
    ''' folder SERVER/SQLEXPRESS and adding .db to the Initial Catalog. With mMaschine/sqlserver as
    ''' the server folder, database KPP on mServer is therefore this file.
    ''' </summary>
    Private ReadOnly mDatenbank As String = mMaschine & "/sqlserver/" & Environment.MachineName & "/SQLEXPRESS/KPP.db"

    ''' <summary>
    ''' Starts the program's window with database, user and password typed in.
    ''' </summary>
    Private Function Starten(Optional pPasswort As String = "kpp") As Netz.Setup
        ' The My.Forms default instance: the same Setup object comes back until it is disposed,
        ' and after that a new one (see the Abbruch test).
        Dim f As Netz.Setup = Netz.My.MyProject.Forms.Setup
        ' Show comes before the boxes are filled, so the test's values overwrite anything the form
        ' sets in them when it is shown.
        f.Show()
        f.DBName.Text = "KPP"
        f.DBBenutzer.Text = "kpp"
        ' The connection is checked against a line user=password, so "falsch" makes the login fail
        ' while the user name stays valid.
        f.DBPasswort.Text = pPasswort
        Return f
    End Function

    ''' <summary>
    ''' Searches the server and clicks Weiter.
    ''' </summary>
    Private Function Verbunden() As Netz.Setup
        Dim f As Netz.Setup = Starten()
        ' The search must come first, because Weiter without a server name stops with a message
        ' (see the test on Weiter's checks).
        f.Server_suchen.PerformClick()
        ' A successful Weiter fills UpdateInfo and enables KPPDB, Sicherung and Datenbereinigung,
        ' which most tests start from.
        f.InstallKPPAT.PerformClick()
        Return f
    End Function

    Private Function Protokoll() As String
        ' Without the flush, lines the program has just written can still sit in the writer's
        ' buffer, and the assertions would not find them.
        Netz.KPPFunktionen.gLogW.Flush()
        Return Offen_lesen(Netz.KPPFunktionen.gLogdatei)
    End Function

    <Fact>
    Sub Start_oeffnet_Fenster_legt_Protokoll_an_und_wartet()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Starten()
                      Assert.StartsWith("Update KPPAT 7.91 (Netzwerkinstallation)", f.Text)
                      Assert.StartsWith("Updateprotokoll KPPAT 7.91 (Netzwerkinstallation)", Protokoll())
                      ' Five SQL Server versions are offered, and index 0 is SQL Server 2008,
                      ' which the server-search test relies on.
                      Assert.Equal(5, f.ServerVersion.Items.Count)
                      ' Backup and update stay disabled until Weiter has connected.
                      Assert.False(f.Sicherung.Enabled Or f.KPPDB.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Server_suchen_findet_Instanz_und_schlaegt_Version_vor()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Starten()
                      f.Server_suchen.PerformClick()
                      Assert.Equal({mServer}, f.MeineServer.Items.Cast(Of String))
                      Assert.Equal({"14.0.1000.169"}, f.LocalServerVersions.Items.Cast(Of String))
                      Assert.Equal(mServer, f.MeineServer.SelectedItem)
                      ' Version 14.x is SQL Server 2017, so the proposed entry follows from the
                      ' version string of the instance that was found.
                      Assert.Equal("SQL Server 2017", f.ServerVersion.SelectedItem)
                      ' No server chosen, no version to propose.
                      f.ServerVersion.SelectedIndex = 0
                      ' The version is set to 2008 first, so the assertion shows that deselecting
                      ' the server leaves the choice alone instead of proposing 2017 again.
                      f.MeineServer.SelectedIndex = -1
                      Assert.Equal("SQL Server 2008", f.ServerVersion.SelectedItem)
                  End Sub)
    End Sub

    <Fact>
    Sub Server_suchen_verlangt_Eingaben_und_meldet_fehlende_Datenbank()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Starten("falsch")
                      Dim d As New Dialoge
                      ' The empty user name is rejected before any connection is tried.
                      f.DBBenutzer.Text = ""
                      f.Server_suchen.PerformClick()
                      Assert.Contains("Namen für den SQL-Benutzer", d.Alle)
                      f.DBBenutzer.Text = "kpp"
                      f.Server_suchen.PerformClick()
                      ' The double space is part of the program's message and is matched
                      ' literally.
                      Assert.Contains("keine KPPAT  Datenbank", d.Alle)
                      ' A failed login adds no server to the list.
                      Assert.Equal(0, f.MeineServer.Items.Count)
                  End Sub)
    End Sub

    <Fact>
    Sub Weiter_meldet_Update_und_fehlenden_Index()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Verbunden()
                      ' Connection.Open accepts any provider that starts with SQLNCLI, so the
                      ' provider that was chosen for SQL Server 2017 is checked here directly.
                      Assert.Equal("SQLNCLI11", Netz.KPPFunktionen.gProvider)
                      Assert.Contains("muss von Version 7.90 auf Version 7.91", f.UpdateInfo.Text)
                      Assert.Contains("Index IX_Konto auf der Tabelle tabKonto fehlt", f.UpdateInfo.Text)
                      ' All three actions need an open connection, and all of them become
                      ' available after it.
                      Assert.True(f.KPPDB.Enabled And f.Sicherung.Enabled And f.Datenbereinigung.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Weiter_verlangt_Server_gewaehlte_Version_Native_Client_und_Verbindung()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Starten()
                      Dim d As New Dialoge
                      f.InstallKPPAT.PerformClick()
                      Assert.Contains("Servernamen", d.Alle)
                      f.MeineServer.Text = mServer
                      f.ServerVersion.Text = "SQL Server 2019"
                      f.InstallKPPAT.PerformClick()
                      Assert.Contains("Version des SQL Servers", d.Alle)
                      ' SQL Server 2008 needs Native Client 10.0, which this machine lacks.
                      f.ServerVersion.SelectedItem = "SQL Server 2008"
                      f.InstallKPPAT.PerformClick()
                      Assert.Contains("kein passender Native Client", d.Alle)
                      f.ServerVersion.SelectedItem = "SQL Server 2017"
                      ' With a port, the server name becomes "NAME,1433". Connection.Open uses
                      ' only the part before the comma for the folder, finds no logins.txt for
                      ' ANDERE and throws, and the program reports "existiert nicht".
                      f.Portnummer.Text = "1433"
                      f.MeineServer.Text = Environment.MachineName & "\ANDERE"
                      f.InstallKPPAT.PerformClick()
                      Assert.Contains("existiert nicht", d.Alle)
                      Assert.Equal(Environment.MachineName & "\ANDERE,1433", Netz.KPPFunktionen.gUrsprungsServername)
                      Assert.False(f.KPPDB.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Datensicherung_schreibt_KPPAT_bak()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Verbunden()
                      Dim d As New Dialoge
                      f.Sicherung.PerformClick()
                      Dim s As Netz.Datensicherung = Netz.My.MyProject.Forms.Datensicherung
                      ' The folder lies below mMaschine, so the search at the next step sees only
                      ' this test's backup.
                      s.Datenpfad.Text = mMaschine & "/sicherung"
                      ' Connection.Ausfuehren turns BACKUP DATABASE [..] TO DISK='..' into VACUUM
                      ' INTO that path, so the .bak file is a database copy that can be queried.
                      s.Sicherung.PerformClick()
                      Assert.Contains("Sicherung der Altdaten war erfolgreich", d.Alle)
                      ' Single fails unless there is exactly one KPPAT.bak below the folder.
                      Dim strBak As String = Directory.GetFiles(mMaschine & "/sicherung", "KPPAT.bak", SearchOption.AllDirectories).Single()
                      ' Each backup goes into its own subfolder KPPAT_Sicherung_ followed by eight
                      ' digits, an underscore and six digits.
                      Assert.Matches("/KPPAT_Sicherung_\d{8}_\d{6}/KPPAT.bak$", strBak)
                      ' The backup holds all six rows of tabKonto, including the duplicates that
                      ' the cleanup test shows leaving four.
                      Assert.Equal("6", Abfrage(strBak, "SELECT COUNT(*) FROM tabKonto"))
                  End Sub)
    End Sub

    <Fact>
    Sub Datensicherung_verlangt_Ordner_und_meldet_Fehlschlag()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Verbunden()
                      Dim d As New Dialoge
                      f.Sicherung.PerformClick()
                      Dim s As Netz.Datensicherung = Netz.My.MyProject.Forms.Datensicherung
                      s.Sicherung.PerformClick()
                      Assert.Contains("Bitte geben Sie den Sicherungspfad an", d.Alle)
                      ' A folder below a file cannot be written.
                      s.Datenpfad.Text = mDatenbank
                      ' The backup fails because a file already sits where the folder would have
                      ' to be.
                      s.Sicherung.PerformClick()
                      Assert.Contains("Sicherung des Backends war nicht erfolgreich", d.Alle)
                      ' Only the failure message may appear, not both.
                      Assert.DoesNotContain("Altdaten war erfolgreich", d.Alle)
                  End Sub)
    End Sub

    <Fact>
    Sub Update_bringt_Datenbank_auf_791()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Verbunden()
                      Dim d As New Dialoge
                      f.KPPDB.PerformClick()
                      Assert.Contains("auf Version 7.91 war erfolgreich", d.Alle)
                      ' The new version is read back from the database itself, not only from the
                      ' message.
                      Assert.Equal("7.91", Abfrage(mDatenbank, "SELECT Parameterwert FROM _tabSystemparameter WHERE Parametername = 'VersionFuerUpdate'"))
                      f.InstallKPPAT.PerformClick()
                      ' A second Weiter now finds nothing to update and leaves KPPDB disabled.
                      Assert.StartsWith("Die KPPAT-Datenbank ist bereits aktuell.", f.UpdateInfo.Text)
                      Assert.False(f.KPPDB.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Update_meldet_fehlgeschlagenen_Schritt()
        ImFenster(Sub()
                      ' Without _tabSystemparameter, Weiter cannot read the current version. The
                      ' message names only the target 7.91, and update step 1 fails.
                      Abfrage(mDatenbank, "DROP TABLE _tabSystemparameter")
                      Dim f As Netz.Setup = Verbunden()
                      Assert.Contains("muss auf Version 7.91 aktualisiert werden", f.UpdateInfo.Text)
                      Dim d As New Dialoge
                      f.KPPDB.PerformClick()
                      Assert.Contains("war nicht erfolgreich", d.Alle)
                      ' The log names the number of the step that failed.
                      Assert.Contains("Updateschritt 1 fehlgeschlagen", Protokoll())
                  End Sub)
    End Sub

    <Fact>
    Sub IndexReorganisation_reorganisiert_nach_Bestaetigung()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Verbunden()
                      ' The first confirmation is answered No and the second Yes, as the two
                      ' clicks below expect.
                      Dim d As New Dialoge(DialogResult.No, DialogResult.Yes)
                      f.IndexReorg.PerformClick()
                      ' After a No, nothing is reorganized or logged.
                      Assert.DoesNotContain("Index-Reorganisation", Protokoll())
                      f.IndexReorg.PerformClick()
                      Assert.Contains("Indizes der Tabelle tabKonto reorganisiert", Protokoll())
                      Assert.Contains("Index-Reorganisation beendet, erfolgreich.", Protokoll())
                  End Sub)
    End Sub

    <Fact>
    Sub Datenbereinigung_entfernt_doppelte_Konten()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Verbunden()
                      Dim d As New Dialoge
                      f.Datenbereinigung.PerformClick()
                      ' A successful cleanup shows no dialog at all.
                      Assert.Empty(d.Texte)
                      ' Six rows go down to four: two duplicate accounts are removed.
                      Assert.Equal("4", Abfrage(mDatenbank, "SELECT COUNT(*) FROM tabKonto"))
                      f.InstallKPPAT.PerformClick()
                      ' Once the duplicates are gone, Weiter no longer reports the missing
                      ' IX_Konto index, and the cleanup is disabled.
                      Assert.DoesNotContain("IX_Konto", f.UpdateInfo.Text)
                      Assert.False(f.Datenbereinigung.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Sub Datenbereinigung_meldet_Fehlschlag()
        ImFenster(Sub()
                      ' With stub_procedures empty, every EXEC through Connection.Ausfuehren
                      ' throws "Could not find stored procedure". The test expects this to surface
                      ' as the cleanup's failure message.
                      Abfrage(mDatenbank, "DELETE FROM stub_procedures")
                      Dim f As Netz.Setup = Verbunden()
                      Dim d As New Dialoge
                      f.Datenbereinigung.PerformClick()
                      Assert.Contains("Datenbereinigung war nicht erfolgreich", d.Alle)
                  End Sub)
    End Sub

    <Fact>
    Sub Abbruch_schliesst_Protokoll_und_zeigt_es()
        ImFenster(Sub()
                      Dim f As Netz.Setup = Starten()
                      ' Yes answers the question whether the log should be shown.
                      Dim d As New Dialoge(DialogResult.Yes)
                      ' Abbruch must open the log file itself: the path that NotepadAufruf reports
                      ' for the click equals gLogdatei.
                      Assert.Equal(Netz.KPPFunktionen.gLogdatei, NotepadAufruf(mMaschine, AddressOf f.Abbruch.PerformClick))
                      Assert.Contains("Updateprotokoll ansehen?", d.Alle)
                      ' Abbruch disposes the form, so the next Starten gets a new default
                      ' instance.
                      Assert.True(f.IsDisposed)
                      ' The file is read directly rather than through Protokoll, since Abbruch has
                      ' closed the log.
                      Assert.StartsWith("Updateprotokoll KPPAT 7.91", File.ReadAllText(Netz.KPPFunktionen.gLogdatei))
                  End Sub)
    End Sub
End Class
