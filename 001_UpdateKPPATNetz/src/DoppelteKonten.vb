' Holds two maintenance steps against the database named in gSQLDBNAme, each opening its own ADODB
' connection from the shared g* globals and logging each stage to gLogW. KontoIndexVorhanden
' reports whether the index IX_Konto exists on dbo.tabKonto as "Ja" or "Nein". Datenbereinigen
' runs the stored procedure spBereinigeDuplikateKonten and reports "OK" or "NOK". Both use On
' Error Resume Next, so each failing statement is skipped and Err.Number is checked after the open
' and after the SQL call.
Imports ADODB

Module DoppelteKonten
    ''' <summary>
    ''' Returns "Nein" when the connection fails. If the check query itself fails, nothing is
    ''' assigned and the result stays Nothing.
    ''' </summary>
    Function KontoIndexVorhanden() As String

        On Error Resume Next

        Dim oCn As New ADODB.Connection, oRec As Recordset

        Dim strKontoIndexVorhanden As String

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Index IX_Konto auf tabKonto wird gesucht...")

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Verbindung zum Server herstellen...")

        'Verbindung zum Server aufnehmen


        Dim strConnect As String = "Provider=" & gProvider & ";Password=" & gSQLPasswort & ";Persist Security Info=True;" & "User ID=" & gSQLUser & ";Initial Catalog=" & gSQLDBNAme & ";Data Source=" & gUrsprungsServername

        With oCn
            .CursorLocation = ADODB.CursorLocationEnum.adUseClientBatch
            .Mode = ADODB.ConnectModeEnum.adModeReadWrite
            ' Short 15-second timeouts suit a single metadata lookup.
            .CommandTimeout = 15
            .ConnectionTimeout = 15
            .Open(strConnect)
        End With

        ' Under Resume Next a failed Open leaves Err set instead of throwing, so this test is the
        ' only sign of a connection failure.
        If Err.Number Then

            MsgBox("Der im KPPAT-Frontend angegebene Server oder die Datenbank existiert nicht oder ist nicht erreichbar. Bitte stellen Sie sicher, dass die Angaben im aktuell installierten Frontend korrekt sind und versuchen Sie es erneut.")

            gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Verbindung zum Server fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description())

            Err.Clear()

            strKontoIndexVorhanden = "Nein"

        Else

            gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Verbindung zum Server hergestellt.")

            gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Vorhandensein von Index IX_Konto auf tabKonto wird überprüft...")


            ' The T-SQL IF always returns one row with one column holding 'Ja' or 'Nein', so the
            ' caller only compares strings.
            oRec = oCn.Execute("IF  EXISTS (SELECT * FROM sys.indexes WHERE object_id = OBJECT_ID(N'dbo.tabKonto') AND name = N'IX_Konto') Select 'Ja' ELSE Select 'Nein'")

            If Err.Number Then

                gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Vorhandensein von Index IX_Konto auf tabKonto konnte nicht überprüft werden. Fehler: " & Err.Number & " " & Err.Description())

                Err.Clear()

            Else

                ' EOF guards against an empty recordset, treated as the index being absent.
                If Not oRec.EOF Then

                    ' Column 0 of the single row carries the 'Ja' or 'Nein' literal.
                    strKontoIndexVorhanden = oRec(0).Value.ToString

                    gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "IX_Konto auf Tabelle tabKonto vorhanden: " & strKontoIndexVorhanden)
                Else
                    strKontoIndexVorhanden = "Nein"

                    gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "IX_Konto auf Tabelle tabKonto fehlt.")

                End If

            End If
            ' Datenbankverbindung entfernen
            With oCn
                .Close()
            End With

            oCn = Nothing

        End If

        KontoIndexVorhanden = strKontoIndexVorhanden


    End Function
    ''' <summary>
    ''' The "OK" or "NOK" result lets the caller decide whether to continue. On a failed connection
    ''' the function returns before any SQL is sent.
    ''' </summary>
    Public Function Datenbereinigen() As String

        On Error Resume Next

        Dim oCn As New ADODB.Connection

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Datenbereinigung wird gestartet...")

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Verbindung zum Server herstellen...")

        'Verbindung zum Server aufnehmen

        Dim strConnect As String = "Provider=" & gProvider & ";Password=" & gSQLPasswort & ";Persist Security Info=True;" & "User ID=" & gSQLUser & ";Initial Catalog=" & gSQLDBNAme & ";Data Source=" & gUrsprungsServername

        With oCn
            .CursorLocation = ADODB.CursorLocationEnum.adUseClientBatch
            .Mode = ADODB.ConnectModeEnum.adModeReadWrite
            ' Timeouts of 6000 seconds allow the cleanup procedure to run for a long time without
            ' ADODB aborting it.
            .CommandTimeout = 6000
            .ConnectionTimeout = 6000
            .Open(strConnect)
        End With

        If Err.Number Then

            MsgBox("Der im KPPAT-Frontend angegebene Server oder die Datenbank existiert nicht oder ist nicht erreichbar. Bitte stellen Sie sicher, dass die Angaben im aktuell installierten Frontend korrekt sind und versuchen Sie es erneut.")

            gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Verbindung zum Server fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description())

            Err.Clear()

            Datenbereinigen = "NOK"

            Exit Function

        End If

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Verbindung zum Server hergestellt.")

        gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Doppelte Konten werden entfernt und Summen auf KN und KNE-Ebene berechnet...")

        Setup.Cursor = Cursors.WaitCursor

        oCn.Execute("EXEC spBereinigeDuplikateKonten")

        ' Because of Resume Next, the cursor is reset here even when the procedure call fails, and
        ' the error is inspected only afterwards.
        Setup.Cursor = Cursors.Default

        If Not Err.Number = 0 Then

            gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Datenbereinigung war nicht erfolgreich. Fehler: " & Err.Number & " " & Err.Description())

            Datenbereinigen = "NOK"
            Err.Clear()

        Else

            gLogW.WriteLine("[" & DateTime.Now.ToString & "] " & "Datenbereinigung war erfolgreich.")

            Datenbereinigen = "OK"

        End If

        ' Datenbankverbindung entfernen
        With oCn
            ' Closing runs after both the success and the failure branch of the procedure call.
            .Close()
        End With

        oCn = Nothing


    End Function

End Module
