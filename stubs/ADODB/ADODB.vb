' Stand-in for the ADODB COM library (ActiveX Data Objects), which this machine lacks: only the
' members that the programs call. The work is handed on to SQLite through Mono.Data.Sqlite.
' - Jet and ACE: the data source is the frontend file, an SQLite file standing in for the Access file.
' - SQLNCLI*: the SQL Server stand-in. The folder named by the environment variable KPPAT_SQLSERVER
'   holds one folder per instance, named from the Data Source (SERVER\INSTANZ is SERVER/INSTANZ), with
'   the instance's logins in logins.txt (lines user=password) and one SQLite file <database>.db per
'   database. The T-SQL that the programs send is rewritten into SQLite that does the same work; a
'   stored procedure is the SQL that the table stub_procedures of its database holds under its name.
' An error surfaces as an exception, which the callers' On Error handling sees.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Enum CursorLocationEnum
    adUseClient = 3
    adUseClientBatch = 3
End Enum

Public Enum ConnectModeEnum
    adModeRead = 1
    adModeReadWrite = 3
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Class Connection
    Public Property CursorLocation As CursorLocationEnum
    Public Property Mode As ConnectModeEnum
    Public Property CommandTimeout As Integer = 30
    Public Property ConnectionTimeout As Integer = 15
    Private mDb As SqliteConnection
    Private mInstanz As String
    Private mOffen As Boolean

    ' T-SQL without an SQLite form of its own, and the SQLite that does its work.
    Private Shared ReadOnly TSql As String(,) = {
        {"\bN'", "'"},
        {"\bOBJECT_ID\('(dbo\.)?([^']*)'\)", "'$2'"},
        {"\bsys\.indexes\b", "(SELECT name, tbl_name AS object_id FROM sqlite_master WHERE type = 'index')"},
        {"\bsys\.tables\b", "(SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' AND name <> 'stub_procedures')"},
        {"^\s*IF\s+EXISTS\s*(\(.*\))\s*SELECT\s+(.*?)\s+ELSE\s+SELECT\s+(.*?)\s*$", "SELECT CASE WHEN EXISTS $1 THEN $2 ELSE $3 END"},
        {"^\s*ALTER\s+INDEX\s+ALL\s+ON\s+(.*?)\s+REORGANIZE\s*$", "REINDEX $1"}}

    Public Sub Open(ConnectionString As String)
        Dim cs As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
        Dim strProvider As String = Wert(cs, "Provider")
        Dim strDatei As String
        If {"Microsoft.Jet.OLEDB.4.0", "Microsoft.ACE.OLEDB.12.0"}.Contains(strProvider, StringComparer.OrdinalIgnoreCase) Then
            strDatei = Wert(cs, "Data Source").Replace("\", "/")
        ElseIf strProvider.StartsWith("SQLNCLI", StringComparison.OrdinalIgnoreCase) Then
            mInstanz = Path.Combine(Environment.GetEnvironmentVariable("KPPAT_SQLSERVER"), Wert(cs, "Data Source").Split(","c)(0).Replace("\", "/"))
            Dim strLogins As String = Path.Combine(mInstanz, "logins.txt")
            If Not File.Exists(strLogins) Then Throw New Exception("SQL Server " & Wert(cs, "Data Source") & " does not exist or access denied.")
            If Not File.ReadAllLines(strLogins).Contains(Wert(cs, "User ID") & "=" & Wert(cs, "Password")) Then
                Throw New Exception("Login failed for user '" & Wert(cs, "User ID") & "'.")
            End If
            ' Without an initial catalog the connection is to the server itself.
            If Wert(cs, "Initial Catalog") = "" Then
                mOffen = True
                Return
            End If
            strDatei = Datenbank(Wert(cs, "Initial Catalog"))
        Else
            Throw New Exception("Provider cannot be found: " & strProvider)
        End If
        mDb = Oeffnen(strDatei, Mode = ConnectModeEnum.adModeRead)
        mOffen = True
    End Sub

    Public Function Execute(CommandText As String) As Recordset
        Return Ausfuehren(CommandText, New Object() {})
    End Function

    Public Sub Close()
        If mDb IsNot Nothing Then mDb.Close()
        mDb = Nothing
        mOffen = False
    End Sub

    Public ReadOnly Property State As ObjectStateEnum
        Get
            Return If(mOffen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    Friend Function Ausfuehren(pSql As String, pWerte As Object()) As Recordset
        If mInstanz Is Nothing Then Return Lesen(mDb, pSql, pWerte)
        Dim m As Match = Regex.Match(pSql, "^\s*BACKUP\s+DATABASE\s+\[(.*)\]\s+TO\s+DISK\s*=\s*'(.*)'\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then
            Using db As SqliteConnection = Oeffnen(Datenbank(m.Groups(1).Value.Replace("]]", "]")), False)
                Return Lesen(db, "VACUUM INTO ?", {m.Groups(2).Value.Replace("''", "'").Replace("\", "/")})
            End Using
        End If
        m = Regex.Match(pSql, "^\s*EXEC(UTE)?\s+\[?(\w+)\]?\s*$", RegexOptions.IgnoreCase)
        If m.Success Then
            Dim rs As Recordset = Lesen(mDb, "SELECT definition FROM stub_procedures WHERE name = ?", {m.Groups(2).Value})
            If rs.EOF Then Throw New Exception("Could not find stored procedure '" & m.Groups(2).Value & "'.")
            Return Lesen(mDb, rs(0).Value.ToString, pWerte)
        End If
        For i As Integer = 0 To TSql.GetUpperBound(0)
            pSql = Regex.Replace(pSql, TSql(i, 0), TSql(i, 1), RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Next
        Return Lesen(mDb, pSql, pWerte)
    End Function

    Private Function Lesen(db As SqliteConnection, pSql As String, pWerte As Object()) As Recordset
        Using cmd As New SqliteCommand(pSql, db)
            cmd.CommandTimeout = CommandTimeout
            For Each w As Object In pWerte
                cmd.Parameters.Add(New SqliteParameter With {.Value = w})
            Next
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                Return New Recordset(rd)
            End Using
        End Using
    End Function

    Private Function Datenbank(pName As String) As String
        Dim strDatei As String = Path.Combine(mInstanz, pName & ".db")
        If Not File.Exists(strDatei) Then Throw New Exception("Cannot open database """ & pName & """ requested by the login. The login failed.")
        Return strDatei
    End Function

    Private Shared Function Oeffnen(pDatei As String, pNurLesen As Boolean) As SqliteConnection
        Dim db As New SqliteConnection("Data Source=" & pDatei & ";FailIfMissing=True;Read Only=" & pNurLesen)
        db.Open()
        Return db
    End Function

    Private Shared Function Wert(cs As DbConnectionStringBuilder, pName As String) As String
        Dim v As Object = Nothing
        cs.TryGetValue(pName, v)
        Return If(v, "").ToString
    End Function
End Class

Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String

    ' Parameters holds the values of the ? placeholders in CommandText, in their order.
    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByRef Parameters As Object = Nothing) As Recordset
        Return ActiveConnection.Ausfuehren(CommandText, If(Parameters, New Object() {}))
    End Function
End Class

Public Class Recordset
    Private ReadOnly mZeilen As New List(Of Object())
    Private mPos As Integer

    Friend Sub New(rd As SqliteDataReader)
        While rd.Read()
            Dim zeile(rd.FieldCount - 1) As Object
            rd.GetValues(zeile)
            mZeilen.Add(zeile)
        End While
        ' The statements after the first one that returns rows still run; their rows are dropped.
        While rd.NextResult()
        End While
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return mPos >= mZeilen.Count
        End Get
    End Property

    Public ReadOnly Property Fields(Index As Integer) As Field
        Get
            Return New Field(mZeilen(mPos)(Index))
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Integer) As Field
        Get
            Return Fields(Index)
        End Get
    End Property

    Public Sub MoveNext()
        mPos += 1
    End Sub
End Class

Public Class Field
    Public ReadOnly Property Value As Object

    Friend Sub New(pValue As Object)
        Value = pValue
    End Sub
End Class
