' Writes a full SQL Server backup of the database named in gSQLDBNAme to a folder the user picks,
' logging each step to gLogW. On load the form suggests a time-stamped subfolder name, which the
' backup click appends to the chosen path before the folder is checked with PruefeOrdner. The
' backup runs over an ADODB connection built from the shared g* connection globals. On success the
' form closes; on failure it stays open and the error is logged.
Imports ADODB

Public Class Datensicherung
    ''' <summary>
    ''' Full target folder of the last backup attempt, set in Sicherung_Click and ending in a
    ''' backslash.
    ''' </summary>
    Dim strDatenpfad As String

    Private Sub Sicherung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sicherung.Click
        Dim oCn As New ADODB.Connection

        If Datenpfad.Text = "" Then
            MsgBox("Bitte geben Sie den Sicherungspfad an.")
            Datenpfad.Focus()
            Exit Sub
        End If


        gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Datenbank-Sicherung...")

        ' Appends a trailing backslash if missing, so "C:\Backup" becomes "C:\Backup\" before the
        ' subfolder name is added.
        If Not Datenpfad.Text(Len(Datenpfad.Text) - 1) = "\" Then
            Datenpfad.Text = Datenpfad.Text & "\"
        End If

        strDatenpfad = Datenpfad.Text & KPPVorVersion.Text & "\"

        Call PruefeOrdner(strDatenpfad, "Sicherungsordner")

        ' Errors before this point, including those from PruefeOrdner, are not routed to
        ' Err_Sicherung.
        On Error GoTo Err_Sicherung

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] Verbindung zum Server herstellen...")

        Dim strConnect As String = "Provider=" & gProvider & ";Password=" & gSQLPasswort & ";" & "User ID=" & gSQLUser & ";" & "Data Source=" & gUrsprungsServername

        With oCn
            ' Command and connection timeouts of 600 seconds leave room for a long-running backup.
            .CursorLocation = ADODB.CursorLocationEnum.adUseClientBatch
            .Mode = ADODB.ConnectModeEnum.adModeReadWrite
            .CommandTimeout = 600
            .ConnectionTimeout = 600
            .Open(strConnect)
        End With


        gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Backend wird gesichert...")

        Me.Cursor = Cursors.WaitCursor

        ' Doubling "]" escapes the database name inside its brackets, and doubling "'" escapes the
        ' path inside the string literal. SQL Server resolves the path itself, which is why the
        ' hint asks for a location the server can reach.
        oCn.Execute("BACKUP DATABASE [" & Replace(gSQLDBNAme, "]", "]]") & "] TO DISK= '" & Replace(strDatenpfad & "KPPAT.bak", "'", "''") & "'")

        Me.Cursor = Cursors.Default

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Backend-Sicherung beendet. Gesichert auf: " & strDatenpfad)

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Sicherung beendet.")

        MsgBox("Die Sicherung der Altdaten war erfolgreich.")

        ' Datenbankverbindung entfernen
        With oCn
            .Close()
        End With

        oCn = Nothing

        Me.Close()


        Exit Sub
Err_Sicherung:
        MsgBox("Die Sicherung des Backends war nicht erfolgreich. Bitte kontrollieren Sie das Installationsprotokoll")
        gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Backend-Sicherung fehlerhaft." & Err.Number & " " & Err.Description())

    End Sub

    Private Sub DataPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataPath.Click


        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Datenpfad.Text = FolderBrowserDialog1.SelectedPath


        End If

    End Sub

    Private Sub Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbruch.Click
        Close()
    End Sub

    Private Sub Datensicherung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTag As String

        ' Each part is zero-padded to at least two digits, so a time of 9:05:07 gives "090507"
        ' after the underscore.
        strTag = (Format(Date.Today.Day, "00") & Format(Date.Today.Month, "00") & Format(Date.Today.Year, "00") & "_" & Format(DateTime.Now.Hour, "00") & Format(DateTime.Now.Minute, "00") & Format(DateTime.Now.Second, "00"))

        KPPVorVersion.Text = "KPPAT_Sicherung" & "_" & strTag

        Hinweise.Text = "Bitte geben Sie den Ordner an, in dem eine Sicherungsdatei der SQL Server Datenbank " & gSQLDBNAme & " gespeichert werden soll." & vbCrLf & "Wählen Sie hierzu einen Ort aus, der von dem SQL Server aus erreichbar ist. " & vbCrLf & "Insbesondere bei Memberservern der FI ist dies ausschließlich die lokale Festplatte C:"

    End Sub
End Class
