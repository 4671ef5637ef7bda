Imports UpdateKPPAT_Netz_Client.Desktop_aktualisieren.WinApi


Public Class Setup

    ' Definition des Client-Pfades der Installationsdatei
    ' durch UNC

    Dim strSetupPfad As String
    Dim strSetup As String


    Private Sub KPPAT_Installation_Click(sender As System.Object, e As System.EventArgs) Handles KPPAT_Installation.Click
        ' Setup Funktionalität

        FrontendUpdate.KPPUpdate()
    End Sub

    Private Sub Setup_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        ' These texts override the designer's at load, so version numbers are changed here.
        KPPAT_Installation.Text = "&KPP Auswahltool SQL Version 7.91"
        Willkommen.Text = "Willkommen beim Update vom KPP Auswahltool SQL auf Version 7.91 " & vbNewLine & _
            "(Netzwerkinstallation - Client)"
        Me.Text = "Update KPPAT 7.91 (Netzwerkinstallation - Client) - Updateversion 7.91 vom 12.12.2019"

        ' The log is prepared first, and the result text is read only after both checks.
        KPPFunktionen.LogDatei_Bereitstellen()


        ' AccessVersion, AccessArchitektur, Access installiert Ja/Nein beziehen
        KPPFunktionen.GetMSAccessInformation()
        ' den Namen des Benutzers feststellen und checken ob die Datenbank Namestable schon mal eingetragen war
        KPPFunktionen.System_pruefen()


        OfficePfad.Text = KPPFunktionen.gClientText


    End Sub


    Private Sub Abbrechen_Click(sender As System.Object, e As System.EventArgs) Handles Abbrechen.Click
        ' Setup beenden. Updatelogdatei öffnen wenn gewünscht
        On Error Resume Next
        ' Errors are ignored, so closing passes even if the log was never opened; it is closed
        ' before Notepad opens the file.
        KPPFunktionen.gLogW.Close()
        KPPFunktionen.gLogFS.Close()
        Select Case MsgBox("Updateprotokoll ansehen?", MsgBoxStyle.YesNo, "KPPAT Update")
            Case MsgBoxResult.Yes

                Shell("notepad.exe " & KPPFunktionen.gLogdatei, AppWinStyle.MaximizedFocus)

            Case MsgBoxResult.No
        End Select

        ' The form has no control box, so this button is the only way to close it.
        Me.Close()
    End Sub

    Private Sub Datensichern_Click(sender As System.Object, e As System.EventArgs) Handles Datensichern.Click
        ' Frontend und Daten auf dem Server sichern,
        ' dabei wird ein Verzeichnis angelegt laut Namensschema Backup_Datum_Zeit
        ' bzw. Backup_ Date_Time, je nach Regionseinstellung des ausführenden Rechners

        Datensicherung.Show()

    End Sub
End Class
