Module FrontendUpdate

    ''' <summary>
    ''' Installs the 7.91 frontend from the folder KPPAT791 beside the program into gInstallPfad,
    ''' carries the server and connections of the old frontend over into it and recreates the
    ''' shortcuts. gInstallPfad, gAccessPfad and the gUrsprungs* values must already be read.
    ''' </summary>
    Public Sub KPPUpdate()
        Dim tmpQuellPfad As String = New System.IO.FileInfo(Application.ExecutablePath).DirectoryName & gInstallationsOrdner
        Dim intFehler As Integer = gFehler

        ' Ein geöffnetes Frontend kann nicht ersetzt werden
        If DateiIstGeoeffnet(gInstallPfad & "KPPAT.accde") Or DateiIstGeoeffnet(gInstallPfad & "KPPAT.mde") Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Das KPPAT-Frontend ist geöffnet, das Update wurde nicht durchgeführt.")
            MsgBox("Das KPP Auswahltool ist noch geöffnet. Bitte schließen Sie es und starten Sie das Update erneut.", MsgBoxStyle.OkOnly, "KPPAT Update")
            Exit Sub
        End If

        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Update des KPPAT-Frontends auf Version " & gVersion & "...")
        Setup.Cursor = Cursors.WaitCursor

        If DateiKopieren(tmpQuellPfad, gInstallPfad, "KPPAT.accde") Then
            Verbindungen_Uebernehmen()
        End If
        DateiKopieren(tmpQuellPfad, gInstallPfad, "KPPAT.ico")
        ' Server_Auslesen nimmt eine vorhandene MDE vor dem ACCDE, daher wird die alte MDE entfernt.
        If System.IO.File.Exists(gInstallPfad & "KPPAT.mde") Then
            DateiLoeschen(gInstallPfad, "KPPAT.mde")
        End If

        VerknuepfungenAnlegen("Desktop")
        VerknuepfungenAnlegen("Startmenu")

        Setup.Cursor = Cursors.Default

        If gFehler = intFehler Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Update des KPPAT-Frontends auf Version " & gVersion & " war erfolgreich.")
            MsgBox("Das KPP Auswahltool wurde erfolgreich auf Version 7.91 aktualisiert.", MsgBoxStyle.OkOnly, "KPPAT Update")
        Else
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Update des KPPAT-Frontends war nicht erfolgreich.")
            MsgBox("Das Update des KPP Auswahltools war nicht erfolgreich. Bitte kontrollieren Sie das Updateprotokoll.", MsgBoxStyle.OkOnly, "KPPAT Update")
        End If
    End Sub

    ''' <summary>
    ''' Writes the server and the OLEDB and ODBC connections read from the old frontend into the
    ''' new one.
    ''' </summary>
    Private Sub Verbindungen_Uebernehmen()
        On Error GoTo E_Verbindungen
        Dim ADOCnxn As New ADODB.Connection

        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Server und Verbindungen werden in das neue Frontend übernommen...")
        ADOCnxn.Open("provider=Microsoft.ACE.OLEDB.12.0;data source=" & gInstallPfad & "KPPAT.accde")
        Ausfuehren(ADOCnxn, "Update _tabSystemparameter set Parameterwert = ? where Parametername = 'SQLServer'", gUrsprungsServer)
        Ausfuehren(ADOCnxn, "Delete from _tabVerbindungen")
        Ausfuehren(ADOCnxn, "Insert into _tabVerbindungen (DBName, VArt, Verbindung) values (?, 'OLEDB', ?)", gUrsprungsServer, gUrsprungsOLEDB)
        Ausfuehren(ADOCnxn, "Insert into _tabVerbindungen (DBName, VArt, Verbindung) values (?, 'ODBC', ?)", gUrsprungsServer, gUrsprungsODBC)
        ADOCnxn.Close()
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Server " & gUrsprungsServer & " und Verbindungen übernommen.")
        Exit Sub

E_Verbindungen:
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Server und Verbindungen konnten nicht übernommen werden. Fehler: " & Err.Number & " " & Err.Description)
        gFehler = gFehler + 1
    End Sub

    Private Sub Ausfuehren(pCnxn As ADODB.Connection, pSql As String, ParamArray pWerte() As Object)
        Dim oCmd As New ADODB.Command
        oCmd.ActiveConnection = pCnxn
        oCmd.CommandText = pSql
        oCmd.Execute(, pWerte)
    End Sub

End Module
