''' <summary>
''' Backs up the files of the installed frontend before an update. On load it names the backup
''' folder from gVorversion and the current time and shows gInstallPfad in the hint. Sicherung_Click
''' checks the chosen folder, creates the target folder with PruefeOrdner and copies each top-level
''' file of gInstallPfad with DateiKopieren. Success or failure is judged by comparing gFehler
''' before and after the click. The window closes only on success, so the user can correct the path
''' and try again.
''' </summary>
Public Class Datensicherung
    Dim strDatenpfad As String

    Private Sub Sicherung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sicherung.Click
        ' Only errors counted during this click decide the result, so failures from earlier steps
        ' of the program do not mark this backup as failed.
        Dim intFehler As Integer = gFehler

        ' Empty input stops here, so the last-character index below is always valid.
        If Datenpfad.Text = "" Then
            MsgBox("Bitte geben Sie den Sicherungspfad an.")
            Datenpfad.Focus()
            Exit Sub
        End If

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Frontend-Sicherung...")

        ' A trailing backslash lets the subfolder name join into a proper path.
        If Not Datenpfad.Text(Len(Datenpfad.Text) - 1) = "\" Then
            ' The folder browser returns paths without a trailing separator, so for example
            ' "D:\Backup" becomes "D:\Backup\" before the folder name is added.
            Datenpfad.Text = Datenpfad.Text & "\"
        End If

        ' Chosen folder plus the timestamped name set on load.
        strDatenpfad = Datenpfad.Text & KPPVorVersion.Text & "\"

        ' PruefeOrdner drops the last character, which is the backslash added above. If it cannot
        ' create the folder, it logs this and raises gFehler, but copying still runs.
        Call PruefeOrdner(strDatenpfad, "Sicherungsordner")

        Me.Cursor = Cursors.WaitCursor

        ' Jede Datei des installierten Frontends sichern; DateiKopieren zählt Fehler in gFehler.
        Try
            ' GetFiles lists only the files directly in the folder, so subfolders of the
            ' installation are not backed up.
            For Each fiDatei As System.IO.FileInfo In New System.IO.DirectoryInfo(gInstallPfad).GetFiles()
                DateiKopieren(gInstallPfad, strDatenpfad, fiDatei.Name)
            Next
        Catch
            gLogW.WriteLine("[" & DateTime.Now.ToString & "] Frontendordner " & gInstallPfad & " konnte nicht gelesen werden. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
        End Try

        Me.Cursor = Cursors.Default

        If gFehler = intFehler Then
            gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Frontend-Sicherung beendet. Gesichert auf: " & strDatenpfad)
            MsgBox("Die Sicherung der alten Version war erfolgreich.")
            ' KPPVorVersion is set once on load, so a retry after a failure reuses the same
            ' timestamped folder name.
            Me.Close()
        Else
            gLogW.WriteLine("[" & DateTime.Now.ToString & "] KPPAT-Frontend-Sicherung fehlerhaft.")
            MsgBox("Die Sicherung der alten Version war nicht erfolgreich. Bitte kontrollieren Sie das Installationsprotokoll")
        End If

    End Sub

    Private Sub DataPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataPath.Click

        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The path may be typed by hand instead, and an empty one is rejected on
            ' Sicherung_Click.
            Datenpfad.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbruch.Click
        Close()
    End Sub

    Private Sub Datensicherung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Name of the backup folder, e.g. KPPAT_Sicherung_05032020_090407.
        KPPVorVersion.Text = gVorversion & "_" & Format(DateTime.Now, "ddMMyyyy_HHmmss")

        Hinweise.Text = "Bitte geben Sie den Ordner an, in dem die Dateien des installierten KPPAT-Frontends aus " & gInstallPfad & " gesichert werden sollen."

    End Sub
End Class
