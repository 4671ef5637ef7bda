''' <summary>
''' Updates a networked SQL Server database in place. The user supplies a server (typed or found by
''' search), a database name, credentials and a server version, and the form checks them before it
''' unlocks the backup and update steps. Checked entries are copied into shared globals (database
''' name, user, password, server), which the connection test, update, backup, reorganisation and
''' cleanup routines then read. The order is: choose the server, confirm with the check button, then
''' back up and update. Progress goes to a shared log writer that is closed when the user leaves
''' with the cancel button.
''' </summary>
Public Class Setup 
    Dim strSetupPfad As String
    Dim strSetup As String

    Private Sub Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Willkommen.Text="Willkommen beim Update vom KPP Auswahltool SQL auf Version 7.91 (Netzwerkinstallation)" 
        Me.Text="Update KPPAT 7.91 (Netzwerkinstallation) - Updateversion 7.91 vom 12.12.2019" 
        Bitte.Text = "Bitte tragen Sie den SQL Server in der Form SERVERNAME\INSTANZNAME bzw. IP-ADRESSE\INSTANZNAME" & vbCrLf & _
        "manuell ein oder lassen Sie alle auf diesem Computer verfügbaren SQL Server suchen, die eine KPPAT-Datenbank" & vbCrLf & _
        "enthalten. Dieser Vorgang kann einige Minuten dauern." 

        ' The log must be ready before anything else runs, because the connection test and the
        ' update write to gLogW without checking it.
        KPPFunktionen.LogDatei_Bereitstellen()
        ' Backup, update and their labels stay disabled until InstallKPPAT_Click has checked the
        ' input.
        Sicherung.Enabled=False
        KPPDB.Enabled=False
        UpdateInfo.Visible=False
        Updatelabel.Enabled=False
        SicherungsLabel.Enabled=False
        ' The chosen entry later goes to the native-client check as the combo box itself, so these
        ' texts must match what that check expects.
        ServerVersion.Items.Add("SQL Server 2008")
        ServerVersion.Items.Add("SQL Server 2008 R2")
        ServerVersion.Items.Add("SQL Server 2012")
        ServerVersion.Items.Add("SQL Server 2016")
        ServerVersion.Items.Add("SQL Server 2017")
        Updatelabel.Text="2. Aktualisieren Sie die KPPAT-Datenbank auf Version 7.91" 

    End Sub

    Private Sub Abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        gLogW.Close()
        gLogFS.Close()
        If MsgBox("Updateprotokoll ansehen?", MsgBoxStyle.YesNo, "KPPAT Update") = MsgBoxResult.Yes Then
           Shell("notepad.exe " & gLogdatei, AppWinStyle.MaximizedFocus)
        End If
        Me.Close()
    End Sub

    Private Sub KPPDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        gLogW.WriteLine(vbCrLf & "[" & DateTime.Now.ToString & "] KPPAT-Backend wird aktualisiert...")
        ServerUpdate()

    End Sub

    Private Sub Sicherung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sicherung.Click
        Datensicherung.Show()

    End Sub

    Private Sub InstallKPPAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstallKPPAT.Click
        ' If checking fails, nothing is unlocked and the update cannot be started.
        If Not Eingabepruefung() Then Exit Sub
        KPPDB.Enabled = True
        Sicherung.Enabled = True
        SicherungsLabel.Enabled = True
        UpdateInfo.Visible = True
        Server_schon_Upgedatet()
        ' KontoIndexVorhanden reports its result as text, and only "Nein" enables the cleanup
        ' button; the notice is added to whatever UpdateInfo already holds.
        If KontoIndexVorhanden() = "Nein" Then
            UpdateInfo.Text &= vbcrlf & vbcrlf & "Der Index IX_Konto auf der Tabelle tabKonto fehlt. Bitte führen Sie NACH dem Update eine Datenbereinigung durch."
            Datenbereinigung.Enabled=True 
        Else
            Datenbereinigung.Enabled=False
        End If

    End Sub
    ''' <summary>
    ''' The checks run in order, and the first failure shows its message and returns False. The
    ''' shared globals are only overwritten once the server text, version and native client have
    ''' passed.
    ''' </summary>
    Private Function Eingabepruefung() As Boolean
        Eingabepruefung=True
        If MeineServer.Text = "" Then
            MsgBox("Bitte geben Sie den Servernamen an.")
            Eingabepruefung=False
            Exit Function
        End If
        ' Testing for Nothing first keeps ToString from being called on an empty selection.
        If ServerVersion.SelectedItem Is Nothing OrElse ServerVersion.SelectedItem.ToString = "" Then
            MsgBox("Bitte geben Sie die Version des SQL Servers an, auf dem sich die KPPAT-Datenbank befindet.")
            ServerVersion.Focus
            Eingabepruefung=False
            Exit Function
        End If
        If Not KorrekterNativeClientInstalliert(ServerVersion) Then
            MsgBox("Für die ausgewählte Serverversion wurde noch kein passender Native Client installiert. Bitte installieren Sie zunächst die korrekte Version.")
            Eingabepruefung=False
            Exit Function
        End If
        ' These globals must be set before Verbindung_pruefen, which builds its connection string
        ' from them.
        gSQLDBNAme=DBName.Text
        gSQLUser=DBBenutzer.Text
        gSQLPasswort =DBPasswort.Text
        gServer = MeineServer.Text
        ' A port is appended with a comma, so server "SRV\INST" with port "1433" becomes
        ' "SRV\INST,1433"; an empty port leaves the name unchanged.
        If Len(Portnummer.Text) <> 0 Then gServer = gServer & "," & Portnummer.Text
        ' Keeps the server as entered, including any port, alongside gServer.
        gUrsprungsServername = gServer
        If Not Verbindung_pruefen(gServer,gProvider) Then
            msgbox("Der ausgewählte Server oder die Datenbank existiert nicht" & vbCrLf & _
                   "oder ist nicht erreichbar." & vbCrLf & _
                   "Bitte korrigieren Sie Ihre Eingabe.")
            MeineServer.Focus
            Eingabepruefung=False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Under On Error Resume Next, a failed Open does not throw. Instead it leaves Err set, and the
    ''' function returns True only if Err.Number is still 0 afterwards.
    ''' </summary>
    Public Function Verbindung_pruefen(pServer As String, pProvider As String) As Boolean
        ' Verbindung zur SQL-Serverinstanz prüfen
        On Error Resume Next
        Dim locConnection As New ADODB.Connection
        gLogW.writeline("[" & DateTime.Now.ToString & "] Testverbindung zum Server herstellen...")
        ' With provider P, user U, password W, database D and server S, the string reads
        ' Provider=P;Password=W;…;User ID=U;Initial Catalog=D;Data Source=S.
        Dim locConnectionstring As String = "Provider=" & pProvider & ";Password=" & gSQLPasswort & ";Persist Security Info=True;User ID=" & gSQLUser & ";Initial Catalog=" & gSQLDBNAme & ";Data Source=" & pServer
        With locConnection
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' The test connection is read-only and waits at most 15 seconds for both connecting
            ' and commands.
            .Mode = ADODB.ConnectModeEnum.adModeRead
            .CommandTimeout = 15
            .ConnectionTimeout = 15
            .Open(locConnectionstring)

        End With
        If Err.Number <> 0 Then
            gLogW.writeline("[" & DateTime.Now.ToString & "] Verbindung zum Server fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description)
            Verbindung_pruefen = False
            ' Each failed attempt adds one to the shared error count, and Err is cleared so later
            ' checks in this run start clean.
            gFehler += 1
            Err.Clear
        Else
            gLogW.writeline("[" & DateTime.Now.ToString & "] Verbindung zum Server hergestellt.")
            Verbindung_pruefen = True
        End If
        ' Close also runs after a failed Open; any error it raises is passed over because of
        ' Resume Next.
        locConnection.Close
        locConnection = Nothing
    End Function

      Private Sub Server_suchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Server_suchen.Click
        ' All three fields are required because the search works from the globals filled just
        ' below.
        If DBName.Text = "" Then
            Msgbox("Bitte geben Sie den gewünschten Namen für die Datenbank des Auswahltools an.")
            DBName.Focus
            Exit Sub
        ElseIf DBBenutzer.Text=""  Then
            Msgbox("Bitte geben Sie den gewünschten Namen für den SQL-Benutzer an.")
            DBBenutzer.Focus
            Exit Sub

        ElseIf DBPasswort.Text = "" Then
            Msgbox("Bitte geben Sie das gewünschte Passwort für den SQL-Benutzer an.")
            DBPasswort.Focus
            Exit Sub
        End If
        gSQLDBNAme=DBName.Text
        gSQLPasswort=DBPasswort.Text
        gSQLUser=DBBenutzer.Text
        Me.Cursor = Cursors.WaitCursor
        ' An empty string from Server_Vorhanden means no reachable server holds the database. The
        ' wait cursor is reset on this path and on the success path.
        If Server_Vorhanden()="" Then
            MsgBox("Es wurde keine KPPAT  Datenbank auf erreichbaren lokalen SQL Servern gefunden. " & vbCrLf & "Bitte stellen Sie sicher, dass die Installation der KPPAT-Datenbank-Komponente erfolgreich durchgeführt wurde." & vbCrLf & _
            vbCrLf & "Sollte dies sichergestellt sein und die Datenbank wurde dennoch nicht gefunden, so kann das daran liegen, " & vbCrLf & "dass zur Verbindung auf den entsprechenden Server zusätzlich zu Servername und Instanzname eine Portangabe notwendig ist.")
              Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
        ' A single result is selected automatically, which fires MeineServer_SelectedIndexChanged.
        ' With several results, the list is dropped open so the user can choose.
        If MeineServer.Items.Count = 1 Then
            MeineServer.SelectedItem = MeineServer.Items(0)
        Else
            MeineServer.Focus
             MeineServer.DroppedDown = True
        End If

    End Sub

    Private Sub MeineServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeineServer.SelectedIndexChanged
        ' The index is copied as is, so LocalServerVersions must list one version per server in
        ' the same order as MeineServer.
        LocalServerVersions.SelectedIndex = MeineServer.SelectedIndex
        SQLVersion_vorschlagen(LocalServerVersions,MeineServer,ServerVersion)

    End Sub

    Private Sub Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbruch.Click
        ' The log streams are closed before Notepad opens the log file. Resume Next lets the form
        ' close even if a stream was already closed.
        On Error Resume Next
        gLogW.Close()
        gLogFS.Close()
        If MsgBox("Updateprotokoll ansehen?", MsgBoxStyle.YesNo, "KPPAT Update") = MsgBoxResult.Yes Then
           Shell("notepad.exe " & gLogdatei, AppWinStyle.MaximizedFocus)
        End If
        Me.Close()

    End Sub

    Private Sub KPPDB_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KPPDB.Click
        ServerUpdate

    End Sub

    Private Sub IndexReorg_Click(sender As System.Object, e As System.EventArgs) Handles IndexReorg.Click
        ' The reorganisation runs only after the user answers Yes to the duration warning.
        If MsgBox("Achtung, dieser Vorgang kann je nach Datenbank-Größe bis zu einer Stunde dauern! Bitte unterbrechen Sie den Vorgang nicht. Wollen Sie den Reorg wirklich jetzt durchführen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            IndexReorganisation
        End If

    End Sub

    Private Sub Datenbereinigung_Click(sender As System.Object, e As System.EventArgs) Handles Datenbereinigung.Click
        ' Any result other than "OK" from Datenbereinigen counts as a failure and is reported to
        ' the user.
        If Datenbereinigen()<>"OK" Then
            MsgBox("Die Datenbereinigung war nicht erfolgreich, bitte kontaktieren Sie den Hersteller.",MsgBoxStyle.OkOnly, "KPPAT Update")
        End If

    End Sub
End Class
