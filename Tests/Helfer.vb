Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Microsoft.Win32

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Module Helfer
    Public ReadOnly Wurzel As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../"))

    ''' <summary>
    ''' Builds a new stand-in machine with stubs/machine.sh and points this process at it.
    ''' </summary>
    Function NeueMaschine() As String
        Dim m As String = Path.Combine(Path.GetTempPath(), "kppat-test-" & Guid.NewGuid().ToString("N"))
        Dim p As New ProcessStartInfo("bash", """" & Wurzel & "stubs/machine.sh""") With {.UseShellExecute = False}
        p.EnvironmentVariables("KPPAT_MACHINE") = m
        Process.Start(p).WaitForExit()
        Environment.SetEnvironmentVariable("KPPAT_SQLSERVER", m & "/sqlserver")
        Environment.SetEnvironmentVariable("KPPAT_SPECIALFOLDERS", m & "/folders")
        Environment.SetEnvironmentVariable("Tmp", m & "/tmp")
        Registry.LocalMachine.CreateSubKey("SOFTWARE\LORDAVEX\KPPATSQL").SetValue("InstallLocation", m & "/KPPAT")
        Return m
    End Function

    ''' <summary>
    ''' Runs a test on a thread of its own, so that it gets its own default form instances.
    ''' </summary>
    Sub ImFenster(pTest As Action)
        Dim fehler As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    pTest()
                                Catch ex As Exception
                                    fehler = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If fehler IsNot Nothing Then ExceptionDispatchInfo.Capture(fehler).Throw()
    End Sub

    ''' <summary>
    ''' Puts a notepad.exe that notes what it is given first on PATH, runs pAktion and returns the
    ''' noted argument.
    ''' </summary>
    Function NotepadAufruf(pMaschine As String, pAktion As Action) As String
        Dim strOrdner As String = pMaschine & "/notepad"
        Directory.CreateDirectory(strOrdner)
        File.WriteAllText(strOrdner & "/notepad.exe", "#!/bin/sh" & vbLf & "echo ""$*"" > """ & strOrdner & "/aufruf.txt""" & vbLf)
        Process.Start("chmod", "+x """ & strOrdner & "/notepad.exe""").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", strOrdner & ":" & Environment.GetEnvironmentVariable("PATH"))
        pAktion()
        For i As Integer = 1 To 100
            If File.Exists(strOrdner & "/aufruf.txt") Then Exit For
            Thread.Sleep(50)
        Next
        Thread.Sleep(100)
        Return File.ReadAllText(strOrdner & "/aufruf.txt").Trim()
    End Function

    ''' <summary>
    ''' Reads a file that the program keeps open without sharing, through another process.
    ''' </summary>
    Function Offen_lesen(pDatei As String) As String
        Dim p As New ProcessStartInfo("cat", """" & pDatei.Replace("\", "/") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Return Process.Start(p).StandardOutput.ReadToEnd()
    End Function

    Function Abfrage(pDatei As String, pSql As String) As String
        Using db As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & pDatei & ";FailIfMissing=True")
            db.Open()
            Return Convert.ToString(New Mono.Data.Sqlite.SqliteCommand(pSql, db).ExecuteScalar())
        End Using
    End Function
End Module

''' <summary>
''' Answers the modal windows (MsgBox, dialogs) that open during a test, in turn, and keeps their
''' texts.
''' </summary>
Class Dialoge
    Public ReadOnly Texte As New List(Of String)
    Private ReadOnly mAntworten As Queue(Of DialogResult)
    Private ReadOnly mErledigt As New HashSet(Of Form)
    Private WithEvents mTimer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}

    Sub New(ParamArray pAntworten As DialogResult())
        mAntworten = New Queue(Of DialogResult)(pAntworten)
    End Sub

    Public ReadOnly Property Alle As String
        Get
            Return String.Join(" | ", Texte)
        End Get
    End Property

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Modal AndAlso mErledigt.Add(f) Then
                Dim feld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Texte.Add(If(feld Is Nothing, f.Name, CStr(feld.GetValue(f))))
                f.DialogResult = If(mAntworten.Count > 0, mAntworten.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub
End Class
