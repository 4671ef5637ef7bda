' Shared routines of the network update: they open the update log, find local SQL Server instances
' that hold the KPPAT database, choose the Native Client provider, read the database version and
' run the update script and the index reorganisation. State is passed through module globals.
' LogDatei_Bereitstellen must open gLogW before any routine logs. KorrekterNativeClientInstalliert
' sets gProvider, which Verbinden then combines with the gSQL* values and gUrsprungsServername.
' Each failing step is logged and increments gFehler; results are shown on the Setup form.
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Module KPPFunktionen
' Zu Beginn alle Strings
' Texte immer mit UTF-8 einstellen!
Public gProvider, gLogdatei As String
''' <summary>
''' The log file stream and its writer live for the whole run; every routine here writes through
''' gLogW without reopening it.
''' </summary>
Public gLogFS As System.IO.FileStream
Public gLogW As System.IO.StreamWriter
''' <summary>
''' Running error count. ServerUpdate and IndexReorganisation save its value on entry and report
''' success only if it has not grown.
''' </summary>
Public gFehler As Integer
''' <summary>
''' Compared by Val with the version stored in the database, so "7.91" reads as the number 7.91.
''' </summary>
Public Const gVersion As String = "7.91"
Public Const gInstArt As String = "(Netzwerkinstallation)"
Public Const gKeyPathSQL As String = "SOFTWARE\Microsoft\Microsoft SQL Server"
Public gSQLUser, gSQLDBNAme, gSQLPasswort As String
Public gServer, gUrsprungsServername As String

Sub LogDatei_Bereitstellen()
        Dim tmpLogdatum As String
        ' Day, month and year, then hour, minute and second, are joined without padding or
        ' separators. This keeps log files of different runs apart.
        tmpLogdatum = Date.Today.Day & Date.Today.Month & Date.Today.Year & "_" & Date.Now.Hour.ToString & Date.Now.Minute.ToString & Date.Now.Second.ToString
        gLogdatei = Environment.GetEnvironmentVariable("Tmp") & "\KPPATUpdateLog_" & tmpLogdatum & ".txt"
        ' The log goes into the folder named by the Tmp environment variable.
        gLogFS = New System.IO.FileStream(gLogdatei, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        ' A StreamWriter built on a stream writes UTF-8, which matches the note on texts above.
        gLogW = New System.IO.StreamWriter(gLogFS)
        ' Update-Logdatei öffnen
        gLogW.WriteLine("Updateprotokoll " & "KPPAT" & " " & gVersion & " " & gInstArt & " Updatestart: " & Date.Now)
    End Sub

    Public Sub PruefeOrdner(pPfad As String, pOrdnerArt As String)
        On Error Resume Next
        Dim sTarget As String

        ' Drops the last character, so the path is expected to end in a separator: "C:\KPPAT\" is
        ' checked as "C:\KPPAT".
        sTarget = Left(pPfad, Len(pPfad) - 1)
        If Not System.IO.Directory.Exists(sTarget) Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPAT" & " " & pOrdnerArt & " " & sTarget & " ist nicht vorhanden, Ordner wird angelegt...")
            System.IO.Directory.CreateDirectory(sTarget)
            ' Under Resume Next a failed CreateDirectory does not stop the routine; the error is
            ' only visible in Err here.
            If Err.Number <> 0 Then
                gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPAT" & " " & pOrdnerArt & " " & sTarget & " konnte nicht angelegt werden. Fehler: " & Err.Number & " " & Err.Description)
                gFehler = gFehler + 1
                Err.Clear()
            Else
                gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPAT" & " " & pOrdnerArt & " " & sTarget & " wurde angelegt.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The entry of the version list in Setup that a server version such as "14.0.1000.169"
    ''' belongs to, or "" when the list has none.
    ''' </summary>
    Private Function SQLVersionName(pVersion As String) As String
        ' Val reads up to the second dot: 10.5 is SQL Server 2008 R2.
        Select Case Val(pVersion)
            ' Major versions 12 and 15 and above, and any text Val reads as something else, fall
            ' to Case Else.
            Case 10
                SQLVersionName = "SQL Server 2008"
            Case 10.5
                SQLVersionName = "SQL Server 2008 R2"
            Case 11
                SQLVersionName = "SQL Server 2012"
            Case 13
                SQLVersionName = "SQL Server 2016"
            Case 14
                SQLVersionName = "SQL Server 2017"
            Case Else
                SQLVersionName = ""
        End Select
    End Function

    ''' <summary>
    ''' The provider of the native client that the SQL Server version needs, or "" when that
    ''' client is not installed.
    ''' </summary>
    Private Function NativeClientProvider(pSQLVersion As String) As String
        ' SQL Server 2008 and 2008 R2 need Native Client 10.0, the later versions Native Client 11.0.
        Dim strClient As String = If(pSQLVersion Like "SQL Server 2008*", "10", "11")
        ' An empty version name does not match the 2008 pattern, so it is checked against Native
        ' Client 11.0. The provider counts as installed only if its CurrentVersion key exists.
        If Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server Native Client " & strClient & ".0\CurrentVersion") Is Nothing Then
            NativeClientProvider = ""
        Else
            NativeClientProvider = "SQLNCLI" & strClient
        End If
    End Function

    Public Function KorrekterNativeClientInstalliert(pServerVersion As ComboBox) As Boolean
        ' Sets gProvider, which Verbinden uses, so this must run before any database routine. The
        ' combo box must have a selected item.
        gProvider = NativeClientProvider(pServerVersion.SelectedItem.ToString)
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Native Client für " & pServerVersion.SelectedItem.ToString & ": " & If(gProvider = "", "nicht installiert", gProvider))
        KorrekterNativeClientInstalliert = gProvider <> ""
    End Function

    ''' <summary>
    ''' Fills Setup.MeineServer with the SQL Server instances on this computer that hold the
    ''' database gSQLDBNAme for gSQLUser, and Setup.LocalServerVersions at the same index with
    ''' their versions. Returns the servers found, each followed by ";", or "" when there is none.
    ''' </summary>
    Public Function Server_Vorhanden() As String
        Dim strServer, strVersion, strProvider As String
        Dim strAlleServer As String = ""
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Suche nach lokalen SQL Servern mit der Datenbank " & gSQLDBNAme & "...")
        ' Both lists are cleared and later filled in the same step, so a server and its version
        ' share one index.
        Setup.MeineServer.Items.Clear()
        Setup.LocalServerVersions.Items.Clear()
        ' With no instance key the loop is skipped and the function returns "".
        Using hKey As RegistryKey = Registry.LocalMachine.OpenSubKey(gKeyPathSQL & "\Instance Names\SQL")
            If hKey IsNot Nothing Then
                For Each strInstanz As String In hKey.GetValueNames()
                    ' The default instance is reached by the computer name alone.
                    strServer = Environment.MachineName & If(strInstanz = "MSSQLSERVER", "", "\" & strInstanz)
                    ' The value stored under the instance name names the instance's own key, whose
                    ' Setup subkey holds the Version string, for example "14.0.1000.169".
                    strVersion = Registry.LocalMachine.OpenSubKey(gKeyPathSQL & "\" & hKey.GetValue(strInstanz) & "\Setup").GetValue("Version")
                    strProvider = NativeClientProvider(SQLVersionName(strVersion))
                    ' AndAlso skips the connection test for instances whose Native Client is not
                    ' installed.
                    If strProvider <> "" AndAlso Setup.Verbindung_pruefen(strServer, strProvider) Then
                        Setup.MeineServer.Items.Add(strServer)
                        Setup.LocalServerVersions.Items.Add(strVersion)
                        ' Two hits give, for example, "PC1;PC1\SQLEXPRESS;".
                        strAlleServer = strAlleServer & strServer & ";"
                    End If
                Next
            End If
        End Using
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Suche beendet, gefunden: " & strAlleServer)
        Server_Vorhanden = strAlleServer
    End Function

    Public Sub SQLVersion_vorschlagen(pVersionen As ComboBox, pServer As ComboBox, pServerVersion As ComboBox)
        ' A typed server name has no version in the hidden list, so nothing is proposed.
        If pServer.SelectedIndex = -1 Then Exit Sub
        pServerVersion.SelectedItem = SQLVersionName(pVersionen.SelectedItem.ToString)
    End Sub

    ''' <summary>
    ''' Opens the database as DoppelteKonten does. An error is left to the caller's handler.
    ''' </summary>
    Private Sub Verbinden(oCn As ADODB.Connection, pTimeout As Integer)
        ' The Data Source is gUrsprungsServername, not gServer.
        Dim strConnect As String = "Provider=" & gProvider & ";Password=" & gSQLPasswort & ";Persist Security Info=True;" & "User ID=" & gSQLUser & ";Initial Catalog=" & gSQLDBNAme & ";Data Source=" & gUrsprungsServername
        With oCn
            .CursorLocation = ADODB.CursorLocationEnum.adUseClientBatch
            .Mode = ADODB.ConnectModeEnum.adModeReadWrite
            .CommandTimeout = pTimeout
            ' Both timeouts are in seconds: Server_schon_Upgedatet passes 15, while the update and
            ' the reorganisation pass 6000.
            .ConnectionTimeout = pTimeout
            .Open(strConnect)
        End With
    End Sub

    Public Sub Server_schon_Upgedatet()
        On Error Resume Next
        Dim oCn As New ADODB.Connection, oRec As ADODB.Recordset
        Dim strVersion As String = "Keine Versionsangabe gefunden"

        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Version der KPPAT-Datenbank wird ermittelt...")
        ' The database keeps its version as the frontend does.
        Verbinden(oCn, 15)
        ' If Verbinden raised, Resume Next continues here and the query on the unopened connection
        ' fails as well, so the Err check below catches either failure.
        oRec = oCn.Execute("Select ParameterWert from _tabSystemparameter where Parametername = 'VersionFuerUpdate'")
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Version der KPPAT-Datenbank konnte nicht ermittelt werden. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        ElseIf Not oRec.EOF Then
            strVersion = oRec(0).Value.ToString
        End If
        oCn.Close()
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Version der KPPAT-Datenbank: " & strVersion)

        If strVersion = "Keine Versionsangabe gefunden" Then
            Setup.UpdateInfo.Text = "Die KPPAT-Datenbank muss auf Version 7.91 aktualisiert werden."
        ElseIf Val(gVersion) > Val(strVersion) Then
            Setup.UpdateInfo.Text = "Die KPPAT-Datenbank muss von Version " & strVersion & " auf Version 7.91 aktualisiert werden."
        ElseIf Val(gVersion) = Val(strVersion) Then
            Setup.UpdateInfo.Text = "Die KPPAT-Datenbank ist bereits aktuell."
        Else
            Setup.UpdateInfo.Text = "Die KPPAT-Datenbank hat eine höhere Version als 7.91. Bitte informieren Sie Ihren Systemadministrator."
        End If
        ' Only a database below 7.91 leaves the update enabled.
        Setup.KPPDB.Enabled = strVersion = "Keine Versionsangabe gefunden" OrElse Val(gVersion) > Val(strVersion)
        Setup.Updatelabel.Enabled = Setup.KPPDB.Enabled
    End Sub

    ''' <summary>
    ''' Runs the update script Update791.sql beside the program against the database, one step
    ''' per batch (batches are separated by lines holding GO).
    ''' </summary>
    Public Sub ServerUpdate()
        On Error Resume Next
        Dim oCn As New ADODB.Connection
        Dim strSkript As String
        ' Snapshot of the error count, used at the end to judge only this update.
        Dim intFehler As Integer = gFehler
        Dim intSchritt As Integer = 0

        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Update der KPPAT-Datenbank auf Version 7.91...")
        ' If the script cannot be read, Err is set, the connection is skipped, and the failure is
        ' logged below as "not started".
        strSkript = System.IO.File.ReadAllText(Application.StartupPath & "\Update791.sql")
        If Err.Number = 0 Then Verbinden(oCn, 6000)
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Update konnte nicht gestartet werden. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        Else
            Setup.Cursor = Cursors.WaitCursor
            ' Multiline lets ^ and $ match at each line, so only a line holding nothing but GO
            ' (any case, surrounding spaces) splits. "CREATE ...\nGO\nUPDATE ..." gives two
            ' batches; a GO inside a statement line does not split.
            For Each strBatch As String In Regex.Split(strSkript, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                ' Empty pieces, such as the text after a final GO, are skipped and not counted as
                ' steps.
                If Trim(strBatch) <> "" Then
                    intSchritt = intSchritt + 1
                    ' A failing batch is logged and counted, and the following batches still run.
                    oCn.Execute(strBatch)
                    If Err.Number <> 0 Then
                        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Updateschritt " & intSchritt & " fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description)
                        gFehler = gFehler + 1
                        Err.Clear()
                    Else
                        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Updateschritt " & intSchritt & " ausgeführt.")
                    End If
                End If
            Next
            Setup.Cursor = Cursors.Default
            oCn.Close()
        End If

        ' The success message appears only if no step, read or connection error raised gFehler
        ' during this call.
        If gFehler = intFehler Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Update der KPPAT-Datenbank auf Version 7.91 war erfolgreich.")
            MsgBox("Das Update der KPPAT-Datenbank auf Version 7.91 war erfolgreich.", MsgBoxStyle.OkOnly, "KPPAT Update")
        Else
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Update der KPPAT-Datenbank war nicht erfolgreich.")
            MsgBox("Das Update der KPPAT-Datenbank war nicht erfolgreich. Bitte kontrollieren Sie das Updateprotokoll.", MsgBoxStyle.OkOnly, "KPPAT Update")
        End If
    End Sub

    Public Sub IndexReorganisation()
        On Error Resume Next
        Dim oCn As New ADODB.Connection, oRec As ADODB.Recordset
        Dim strTabelle As String
        Dim intFehler As Integer = gFehler

        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Index-Reorganisation wird gestartet...")
        Verbinden(oCn, 6000)
        ' The table list is queried only if the connection opened.
        If Err.Number = 0 Then oRec = oCn.Execute("SELECT name FROM sys.tables")
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Index-Reorganisation konnte nicht gestartet werden. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        Else
            Setup.Cursor = Cursors.WaitCursor
            Do Until oRec.EOF
                strTabelle = oRec(0).Value.ToString
                ' Doubling "]" keeps the name inside its brackets: table a]b becomes [a]]b].
                oCn.Execute("ALTER INDEX ALL ON [" & Replace(strTabelle, "]", "]]") & "] REORGANIZE")
                If Err.Number <> 0 Then
                    gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Indizes der Tabelle " & strTabelle & " nicht reorganisiert. Fehler: " & Err.Number & " " & Err.Description)
                    gFehler = gFehler + 1
                    Err.Clear()
                Else
                    gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Indizes der Tabelle " & strTabelle & " reorganisiert.")
                End If
                ' A failing table is logged and the loop still moves on to the next one.
                oRec.MoveNext()
            Loop
            Setup.Cursor = Cursors.Default
        End If
        ' Close runs whether or not the reorganisation started.
        oCn.Close()
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Index-Reorganisation beendet, " & If(gFehler = intFehler, "erfolgreich.", "mit Fehlern."))
    End Sub

End Module
