''' <summary>
''' Supports a client-side network update. It writes a timestamped log to the temp folder and finds
''' the installed frontend through the registry. It then reads the server, the connection strings
''' and the frontend version out of that frontend's Access tables, and uses the version to decide
''' whether the Setup form's update controls are enabled. Helpers copy and delete files, clear
''' read-only flags, create folders and shortcuts, and locate MS Access. All routines write through
''' the shared log writer, so LogDatei_Bereitstellen has to run before any of them, and failures are
''' counted in gFehler rather than thrown. Module-level fields carry results between steps:
''' gInstallPfad from Server_Auslesen and gAccessPfad from GetMSAccessInformation are both used
''' later by VerknuepfungenAnlegen.
''' </summary>
Module KPPFunktionen
' Zu Beginn alle Strings
' Texte immer mit UTF-8 einstellen!
Public gAlleServer, gProvider, gProviderODBC, gLogdatei, gInstallPfad, gAccessPfad As String
Public gLogFS As System.IO.FileStream
''' <summary>
''' Shared writer over gLogFS that every routine in the module logs through, so calling any of them
''' before LogDatei_Bereitstellen fails on a null writer.
''' </summary>
Public gLogW As System.IO.StreamWriter
''' <summary>
''' Running count of failures: each routine that catches an error adds one instead of raising, so
''' the caller checks this after a sequence of steps.
''' </summary>
Public gFehler As Integer
Public Const gInstallationsOrdner As String = "\KPPAT791\"
Public Const gProgrammkuerzel As String = "KPPAT"
Public Const gVersion As String = "7.91"
Public gVorversion As String = "KPPAT_Sicherung"
Public Const gSetupversion As String = " - Updateversion 7.91 vom 12.12.2019"
Public Const gInstArt As String = "(Netzwerkinstallation - Client)"
Public Const gKeyPathAT As String = "SOFTWARE\LORDAVEX\KPPATSQL"
Public Const gLinkName As String = "KPP Auswahltool SQL"
Public gSQLUser, gSQLDBNAme, gSQLPasswort As String
Public gUrsprungsServer, gUrsprungsServername, gUrsprungsOLEDB As String
Public gUrsprungsODBC, gUrsprungsVersion, gUrsprungsVersionClient, gClientText, gServerText, gDBText As String
''' <summary>
''' The HKEY_LOCAL_MACHINE root in the signed 32-bit form that the WMI StdRegProv methods take; used
''' when VerknuepfungenAnlegen writes the link path.
''' </summary>
Public Const HKEY_LOCAL_MACHINE As Int32 = -2147483646
Public Const gAlterDBName As String = "KPP"

Sub LogDatei_Bereitstellen()
        Dim tmpLogdatum As String
        ' Day, month, year, hour, minute and second are joined unpadded, with a single underscore
        ' between the date and time parts, to give each run its own log name part.
        tmpLogdatum = Date.Today.Day & Date.Today.Month & Date.Today.Year & "_" & Date.Now.Hour.ToString & Date.Now.Minute.ToString & Date.Now.Second.ToString
        gLogdatei = Environment.GetEnvironmentVariable("Tmp") & "\KPPATUpdateLog_" & tmpLogdatum & ".txt"
        ' Opened for writing only; the StreamWriter created next stays open and is used by all
        ' later logging.
        gLogFS = New System.IO.FileStream(gLogdatei, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        gLogW = New System.IO.StreamWriter(gLogFS)
        ' Update-Logdatei öffnen
        gLogW.WriteLine("Updateprotokoll " & "KPPAT" & " " & gVersion & " " & gInstArt & " Updatestart: " & Date.Now)
    End Sub

    ''' <summary>
    ''' Returns True when the file exists and either was not read-only or had the flag cleared.
    ''' Returns False when the file is missing or reading or changing its attributes throws. Each
    ''' outcome is logged.
    ''' </summary>
    Public Function RemoveWriteProtection(sFile As String) As Boolean
        Dim fInfo As IO.FileInfo
        Dim bResult As Boolean = True
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Eventuellen Schreibschutz von Datei " & sFile & " entfernen.")
        If Not System.IO.File.Exists(sFile) Then
            bResult = False
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Datei " & sFile & " existiert nicht")
        Else
            fInfo = New IO.FileInfo(sFile)
            With fInfo
                Try
                    If (.Attributes And IO.FileAttributes.ReadOnly) Then
                        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Datei " & sFile & " ist schreibgeschützt...")
                        ' Xor clears only the ReadOnly bit here because the check above has
                        ' confirmed it is set; other attributes such as Hidden are kept.
                        .Attributes = .Attributes Xor IO.FileAttributes.ReadOnly
                        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Schreibschutz von Datei " & sFile & " entfernt.")
                    Else
                        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Datei " & sFile & " ist nicht schreibgeschützt.")
                    End If
                Catch
                    bResult = False
                    gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Schreibschutz von Datei " & sFile & " konnte nicht entfernt werden. Fehler: " & Err.Number & " " & Err.Description)
                End Try
            End With
        End If
        RemoveWriteProtection = bResult
    End Function

    ''' <summary>
    ''' Copies pWoher &amp; pDatei to pWohin &amp; pDatei, overwriting an existing target, so both
    ''' folder arguments must end with a path separator. Errors are caught through Err, counted in
    ''' gFehler and reported as False.
    ''' </summary>
    Public Function DateiKopieren(pWoher As String, pWohin As String, pDatei As String) As Boolean
        On Error Resume Next
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Kopiere Datei " & pWoher & pDatei & " nach " & pWohin & pDatei & "...")

        Dim tmpZiel, tmpQuelle As String

        tmpZiel = pWohin & pDatei
        tmpQuelle = pWoher & pDatei

        System.IO.File.Copy(tmpQuelle, tmpZiel, True)

        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Fehler beim Kopieren von Datei " & pDatei & " Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            DateiKopieren = False
        Else
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Kopiere Datei " & pDatei & " abgeschlossen.")
            DateiKopieren = True
        End If
        Err.Clear()

        ' Runs after every copy, even a failed one, so that a target file which exists ends up
        ' writable; its return value is not used, only its log lines remain.
        RemoveWriteProtection(tmpZiel)

    End Function

    ''' <summary>
    ''' Expects pPfad with a trailing separator, which is cut off before testing and creating the
    ''' folder, e.g. C:\KPPAT791\ becomes C:\KPPAT791. pOrdnerArt only labels the log lines. A
    ''' folder that already exists is left alone and nothing is logged.
    ''' </summary>
    Public Sub PruefeOrdner(pPfad As String, pOrdnerArt As String)
        On Error Resume Next
        Dim sTarget As String

        sTarget = Left(pPfad, Len(pPfad) - 1)
        If Not System.IO.Directory.Exists(sTarget) Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPAT" & " " & pOrdnerArt & " " & sTarget & " ist nicht vorhanden, Ordner wird angelegt...")
            System.IO.Directory.CreateDirectory(sTarget)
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
    ''' Shows the Setup form with a wait cursor and disables it while Server_Auslesen reads the
    ''' frontend, then restores the cursor and input. DoEvents lets the form paint the waiting text
    ''' before the blocking lookup starts.
    ''' </summary>
    Public Sub System_pruefen()
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Systemprüfung...")

        ' Mauszeiger ändern und Meldung ausgeben  
        Setup.Cursor = Cursors.WaitCursor
        Setup.Starttext.Text = "Systemkonfiguration wird überprüft, bitte warten...."
        Setup.Show()
        Application.DoEvents()
        Setup.Enabled = False

        Server_Auslesen() ' Welchen Server nutzt das Front-End?
        Setup.Starttext.Text = "Hinweise zum Update:"

        ' Mauszeiger zurück ändern
        Setup.Cursor = Cursors.Default
        Setup.Enabled = True

        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Systemprüfung abgeschlossen" & vbCrLf)
    End Sub


    ''' <summary>
    ''' Deletes pPfad &amp; pDatei and returns True unless File.Delete raises. File.Delete does not
    ''' raise for a missing file, so an absent file also yields True. Errors are counted in gFehler.
    ''' </summary>
    Public Function DateiLoeschen(pPfad As String, pDatei As String) As Boolean
        On Error Resume Next
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Lösche Datei " & pPfad & pDatei & "...")

        Dim tmpDateipfad As String

        tmpDateipfad = pPfad & pDatei
        System.IO.File.Delete(tmpDateipfad)

        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Fehler beim Löschen von Datei " & tmpDateipfad & " Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            DateiLoeschen = False
        Else
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Lösche Datei " & pDatei & " abgeschlossen.")
            DateiLoeschen = True
        End If
        Err.Clear()

    End Function

    ''' <summary>
    ''' Reports True when the file exists but cannot be opened for reading and writing with an
    ''' exclusive lock, as happens when another process holds it; a missing file gives False.
    ''' </summary>
    Public Function DateiIstGeoeffnet(ByVal fullFilePath As String) As Boolean
        Dim hFile As Integer = FreeFile()
        DateiIstGeoeffnet = False
        If System.IO.File.Exists(fullFilePath) Then
            Try
                FileOpen(hFile, fullFilePath, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite, -1)
            Catch
                DateiIstGeoeffnet = True
            Finally
                FileClose(hFile)
            End Try
        End If
    End Function



    ''' <summary>
    ''' Finds the frontend through the InstallLocation value under gKeyPathAT and opens it with ADO.
    ''' It then fills gUrsprungsServer, gUrsprungsOLEDB, gUrsprungsODBC and gUrsprungsVersionClient
    ''' from the frontend's tables. From the version it adds a message to gClientText and enables or
    ''' disables the Setup update controls. Failures outside the two connection-string lookups jump
    ''' to E_Alle_Server.
    ''' </summary>
    Sub Server_Auslesen()
        ' Themen: 
        ' Welcher Server, welche Datenbank?
        ' Passt die Versionsnummer in der DB zur Setupversion?

        Dim ADOCnxn As ADODB.Connection
        Dim kppADOAuswahl As ADODB.Recordset
        Dim tmpFrontEndAT As String

        ' Vorerst keine Verbindung vorhanden
        ADOCnxn = New ADODB.Connection

        ' Falls Lesen des Registry-Eintrages zu Anzahl schief geht
        On Error GoTo E_Alle_Server

        ' Welches FrontEnd wird zur Ermittlung der Servers benutzt?
        ' Es wird der Pfad aus der Registry genommen
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Frontendsuche...")

        ' Registry, Wurzelverzeichnis HKEY_LOCAL_MACHINE. Pfad zum KPP Dateneintrag:
        Dim hKeyAT As Microsoft.Win32.RegistryKey
        hKeyAT = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(gKeyPathAT)
        ' Pfad vom tmpFrontEnd lesen
        ' Nullwertüberprüfung, wenn KPP vorher nicht oder nicht korrekt installiert worden ist
        If Not hKeyAT Is Nothing Then
            gInstallPfad = hKeyAT.GetValue("InstallLocation")
            hKeyAT.Close()
        Else
            ' When the registry key is missing, only a dialog is shown and gInstallPfad keeps any
            ' earlier value; with none, the empty-path branch below disables the update.
            KPPNichtRegistriert.ShowDialog()
        End If

        ' In VB a Nothing string compares equal to an empty one, so a missing InstallLocation
        ' value also takes the no-frontend branch.
        If gInstallPfad <> "" Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Frontendsuche beendet, Fundort: " & gInstallPfad)

            ' Pfad auf Ebene des Front-Ends vorhanden? 
            ' Das muss der Fall sein, wenn hier KPP vorher nicht oder nicht korrekt installiert worden ist
            If Right(gInstallPfad, 1) <> "\" Then
                ' Adds the trailing backslash so that file names can be appended directly;
                ' VerknuepfungenAnlegen later builds its paths from gInstallPfad in this form.
                gInstallPfad = gInstallPfad & "\"
            End If

            ' Wenn MDE vorhanden, dann diese nutzen, sonst das ACCDE
            If System.IO.File.Exists(gInstallPfad & "KPPAT.mde") Then
                ' An .mde frontend is preferred and opened through the Jet 4.0 provider. Otherwise
                ' the .accde is opened with the ACE 12.0 provider, and if that file is missing,
                ' Open fails into the error handler.
                tmpFrontEndAT = gInstallPfad & "KPPAT.mde"
                ADOCnxn.Open("provider=Microsoft.Jet.OLEDB.4.0;data source=" & tmpFrontEndAT & "")
            Else
                tmpFrontEndAT = gInstallPfad & "KPPAT.accde"
                ADOCnxn.Open("provider=Microsoft.ACE.OLEDB.12.0;data source=" & tmpFrontEndAT & "")
            End If

            ' Server finden
            kppADOAuswahl = ADOCnxn.Execute("Select Parameterwert from _tabSystemparameter where Parametername = 'SQLServer'")
            ' With no matching row, gUrsprungsServer keeps any earlier value and nothing is
            ' logged. A DBNull value becomes an empty string through ToString and triggers the
            ' manual-entry hint in gDBText.
            If Not kppADOAuswahl.EOF Then
                gUrsprungsServer = (kppADOAuswahl.Fields(0).Value).ToString
                If gUrsprungsServer = "" Then
                    gLogW.WriteLine("[" & Date.Now.ToString & "] Kein Eintrag in den Systemparametern für die Verbindung zum Server gefunden.")
                    gDBText = "Im aktuellen Frontend ist kein Server eingetragen, der die KPP-Datenbank enthält." & vbNewLine & _
                              "Es konnte daher nicht ermittelt werden, ob die KPP-Datenbank aktualisiert werden muss." & vbNewLine & _
                              "Zum Aktualisieren müssen Sie den Server manuell angeben."
                Else
                    gLogW.WriteLine("[" & Date.Now.ToString & "] Verbindung zum Server gefunden: " & gUrsprungsServer)
                End If
            End If

            ' OLEDB-Provider ermitteln mit Behandlung, falls Feldname noch nicht geändert wurde:
            On Error Resume Next
            ' Errors are ignored from here on. If the query on the newer layout with the VArt
            ' column fails, Err is set and the same lookup is retried on the older layout that has
            ' one column per connection type; when that fails too, the connection counts as not
            ' found. The server name is put into the SQL literal with single quotes doubled.
            kppADOAuswahl = ADOCnxn.Execute("Select Verbindung from _tabVerbindungen where DBName = '" & Replace(gUrsprungsServer, "'", "''") & "' and VArt ='OLEDB'")
            If Err.Number <> 0 Then
                Err.Clear()
                kppADOAuswahl = ADOCnxn.Execute("Select VerbindungOLEDB from _tabVerbindungen where DBName = '" & Replace(gUrsprungsServer, "'", "''") & "'")
            End If
            If Err.Number = 0 AndAlso Not kppADOAuswahl.EOF Then
                gUrsprungsOLEDB = (kppADOAuswahl.Fields(0).Value).ToString
                gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Verschlüsselte Verbindung zum Server OLEDB: " & gUrsprungsOLEDB)
            Else
                gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Verschlüsselte Verbindung zum Server OLEDB nicht gefunden, das Feld Verbindung ist leer.")
            End If
            ' Clearing here keeps a failed OLEDB lookup from being read as a failure of the ODBC
            ' lookup below.
            Err.Clear()

            ' ODBC-Provider ermitteln mit Behandlung, falls Feldname noch nicht geändert wurde:
            kppADOAuswahl = ADOCnxn.Execute("Select Verbindung from _tabVerbindungen where DBName = '" & Replace(gUrsprungsServer, "'", "''") & "' and VArt ='ODBC'")
            If Err.Number <> 0 Then
                Err.Clear()
                kppADOAuswahl = ADOCnxn.Execute("Select VerbindungODBC from _tabVerbindungen where DBName = '" & Replace(gUrsprungsServer, "'", "''") & "'")
            End If
            If Err.Number = 0 AndAlso Not kppADOAuswahl.EOF Then
                gUrsprungsODBC = (kppADOAuswahl.Fields(0).Value).ToString
                gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Verschlüsselte Verbindung zum Server ODBC: " & gUrsprungsODBC)
            Else
                gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Verschlüsselte Verbindung zum Server ODBC nicht gefunden, das Feld Verbindung ist leer.")
            End If

            ' Welche Version der alten Installation ist vorhanden?
            On Error GoTo E_Alle_Server
            ' From here errors jump to the handler again; the On Error GoTo statement also resets
            ' any Err left by the ODBC lookup.
            kppADOAuswahl = ADOCnxn.Execute("Select ParameterWert from _tabSystemparameter where Parametername = 'VersionFuerUpdate'")
            If Not kppADOAuswahl.EOF Then
                ' A missing row and a DBNull value both become the same marker text, which the
                ' branch below recognises by exact string comparison.
                If Not IsDBNull(kppADOAuswahl.Fields(0).Value) Then
                    gUrsprungsVersionClient = (kppADOAuswahl.Fields(0).Value).ToString
                Else
                    gUrsprungsVersionClient = "Keine Versionsangabe gefunden"
                End If
            Else
                gUrsprungsVersionClient = "Keine Versionsangabe gefunden"
            End If
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Version des Frontends: " & gUrsprungsVersionClient)

            ' Kommentare für Front-End:
            If gUrsprungsVersionClient = "Keine Versionsangabe gefunden" Then
                ' gClientText is appended to rather than replaced, so text from an earlier call
                ' stays in front; this branch leaves the update controls unchanged.
                gClientText = gClientText & "Das KPPAT-Frontend muss auf Version 7.91 aktualisiert werden"
            ElseIf Val(gVersion) > Val(gUrsprungsVersionClient) Then
                ' Val reads the leading numeric part, so versions compare as decimals. For
                ' example, 7.9 is below 7.91 and triggers the update, and 7.10 reads as 7.1 and is
                ' also below.
                gClientText = gClientText & "Das KPPAT-Frontend muss von Version " & gUrsprungsVersionClient & " auf Version 7.91 aktualisiert werden"
                Setup.KPPAT_Installation.Enabled = True
                Setup.UpdateLabel.Enabled = True
            ElseIf Val(gVersion) = Val(gUrsprungsVersionClient) Then
                gClientText = gClientText & "Das Frontend ist bereits aktuell"
                Setup.KPPAT_Installation.Enabled = False
                Setup.UpdateLabel.Enabled = False
            Else
                gClientText = gClientText & "Das aktuelle Frontend hat eine höhere Version als 7.91. Bitte informieren Sie Ihren Systemadministrator."
                Setup.KPPAT_Installation.Enabled = False
                Setup.UpdateLabel.Enabled = False
            End If

            ' The connection is closed here only on the success path; the error path closes it in
            ' the handler.
            ADOCnxn.Close()
            ADOCnxn = Nothing

        Else
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Frontendsuche beendet, kein Frontend gefunden")
            ' Unlike the branches above, this replaces gClientText, and the Exit Sub that follows
            ' skips the handler.
            gClientText = "Frontendsuche beendet, kein Frontend gefunden"
            ' Front-End wurde vorher nicht Aufsetzen installiert, falls Funktion Entfernen ausgewählt: Ansage
            Setup.KPPAT_Installation.Enabled = False
            Setup.UpdateLabel.Enabled = False
            Exit Sub
        End If

        ' Keeps the success path from falling through into the error handler.
        Exit Sub

' This is reached on failure of the registry read, the connection, or the server and version
' queries. It closes the connection to the frontend, logs the error and counts it; the text and
' control states set so far stay as they are.
E_Alle_Server:
        If ADOCnxn.State = ADODB.ObjectStateEnum.adStateOpen Then ADOCnxn.Close()
        ' Markieren des Fehlerzustandes
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Verbindung zum Server im Frontend konnte nicht ermittelt werden. Fehler: " & Err.Number & " " & Err.Description)
        gFehler = gFehler + 1
    End Sub


    ''' <summary>
    ''' Creates the frontend shortcut in the folder chosen by pWas and records its path in the
    ''' registry. Returns 0 on success and 2 after any error. gInstallPfad and gAccessPfad must be
    ''' set first, because they supply the shortcut's icon, argument and target.
    ''' </summary>
    Public Function VerknuepfungenAnlegen(pWas As String) As Integer
        On Error GoTo E_pWas
        Dim strFrontEndAT, strLinkOrdner As String
        Dim objStdRegProv, WshShell, objShortCut As Object
        Dim reg As Microsoft.Win32.RegistryKey ' Für Auslesen der Registry

        ' Registry, Wurzelverzeichnis HKEY_LOCAL_MACHINE. Pfad zum KPP Dateneintrag:
        reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(gKeyPathAT)

        VerknuepfungenAnlegen = 0

        ' Verknüpfung für Frontend anlegen
        On Error GoTo E_pWas
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Frontendsuche...")
        strFrontEndAT = gInstallPfad & "KPPAT.accde"
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & pWas & "-Verknüpfung anlegen...")
        ' The registry value is written through WMI StdRegProv, while the read-back goes through
        ' the .NET key opened above. If that key does not exist, reg is Nothing and the read-back
        ' raises into E_pWas after the shortcut has already been saved.
        objStdRegProv = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\default:StdRegProv")
        WshShell = CreateObject("WScript.Shell")
        ' Hier wurde Ordnerpfad und Ordnereinträge im Verknüpfungsnamen verwendet
        Select Case pWas
            Case "Desktop"
                strLinkOrdner = WshShell.SpecialFolders("AllUsersDesktop").ToString
            Case "UserDesktop"
                strLinkOrdner = WshShell.SpecialFolders("Desktop").ToString
            Case "Startmenu"
                strLinkOrdner = WshShell.SpecialFolders("AllUsersStartmenu").ToString
            Case "UserStartmenu"
                strLinkOrdner = WshShell.SpecialFolders("Startmenu").ToString
            ' Desktop and Startmenu select the all-users folders and the User variants the current
            ' user's. Any other value leaves the folder empty, so the link path starts with a bare
            ' backslash.
            Case Else
                strLinkOrdner = ""
        End Select
        objShortCut = WshShell.CreateShortcut(strLinkOrdner & "\" & "KPP Auswahltool SQL.lnk")

        ' The shortcut starts MS Access itself and passes the frontend path as its argument. The
        ' path is quoted so that one with spaces stays a single argument, and WindowStyle 3 opens
        ' the window maximised.
        objShortCut.TargetPath = gAccessPfad
        objShortCut.arguments = Chr(34) & strFrontEndAT & Chr(34)
        objShortCut.WindowStyle = 3
        objShortCut.IconLocation = gInstallPfad & "KPPAT.ico"
        objShortCut.Description = gLinkName
        objShortCut.Save()
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & pWas & "-Verknüpfung wurde angelegt.")

        ' Verknüpfung hinter der Registry eintragen
        objStdRegProv.SetStringValue(HKEY_LOCAL_MACHINE, gKeyPathAT, pWas & "Link", strLinkOrdner & "\" & "KPP Auswahltool SQL.lnk")
        ' Reads the value back from the registry so the log shows what was actually stored under
        ' pWas & "Link".
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Eintrag in Registry für " & pWas & "Link: " & reg.GetValue(pWas & "Link"))
        'Desktop aktualisieren
        Desktop_aktualisieren.WinApi.RefreshDesktop()
        reg.Close()

        Exit Function

E_pWas:
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & pWas & "-Verknüpfung konnte nicht angelegt werden, Fehler: " & Err.Number & " " & Err.Description)
        gFehler = gFehler + 1
        VerknuepfungenAnlegen = 2
        If Not reg Is Nothing Then reg.Close()
    End Function

    ''' <summary>
    ''' Shifts each character code by one, down at odd positions and up at even ones, e.g. "AB"
    ''' gives 65-1=64 "@" and 66+1=67 "C". The result is kept between 1 and 255: a value above 255
    ''' has 255 subtracted, and one below 1 has 255 added.
    ''' </summary>
    Function fVS(strText As String) As String
        ' Verschlüsselung oder Entschlüsselung mit Shirft, um nicht jedes Feld zu kennen
        On Error Resume Next
        Dim strZeichen As String
        Dim intWert As Integer
        Dim strErgebnis As String = ""
        Dim intZeichen As Integer

        For intZeichen = 1 To Len(strText)
            strZeichen = Mid(strText, intZeichen, 1)
            intWert = Asc(strZeichen)
            If intZeichen Mod 2 = 0 Then
                intWert = intWert + 1
            Else
                intWert = intWert - 1
            End If
            If intWert > 255 Then intWert = intWert - 255
            If intWert < 1 Then intWert = 255 + intWert
            strErgebnis = strErgebnis & Chr(intWert)
        Next
        fVS = strErgebnis
    End Function

    ''' <summary>
    ''' Tries Access 16.0, 15.0 and 14.0 in that order under HKLM and takes the first whose
    ''' InstallRoot key exists. It sets gAccessPfad to that key's Path value plus MSACCESS.EXE and
    ''' returns the message that it also logs. When none is found, gFehler is increased and
    ''' gAccessPfad keeps its earlier value.
    ''' </summary>
    Public Function GetMSAccessInformation() As String
        Dim keyPart As String
        Dim strZwischenspeicher As String
        Dim accessVersions(5) As String
        Dim i As Integer
        accessVersions(0) = "16.0"
        accessVersions(1) = "15.0"
        accessVersions(2) = "14.0"
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Suche installierte Access Version")
        strZwischenspeicher = ""
        For i = 0 To 2
            ' Suche auf wegen WOW6432Node hoffentlich erledigt, andernfalls suchen
            ' nach WOW6432Node ein- und ausgeschaltet in Pfad. 
            keyPart = "SOFTWARE\Microsoft\Office\" & accessVersions(i) & "\Access\InstallRoot"

            Using hKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyPart)
                If hKey IsNot Nothing Then
                    ' The Path value is joined directly to the file name, so it has to end with a
                    ' separator.
                    gAccessPfad = hKey.GetValue("Path") & "MSACCESS.EXE"
                    strZwischenspeicher = "MS Access Version " & accessVersions(i) & " gefunden"
                    Exit For
                End If
            End Using
        Next
        If strZwischenspeicher = "" Then
            strZwischenspeicher = "Fehler: Keine passende MS Access Version gefunden"
            gFehler = gFehler + 1
        End If
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & strZwischenspeicher & " Installationspfad: " & gAccessPfad)
        GetMSAccessInformation = strZwischenspeicher
    End Function


End Module
