Imports System.Threading
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Test helper: the connection the program's start sets, SQL for a test's own data, and the answering of the
' modal message boxes and dialogs that a job opens.
Public Module TestDb
    Public ReadOnly Conn As String = "server=127.0.0.1;port=" & If(Environment.GetEnvironmentVariable("AME_DB_PORT"), "3407") &
        ";database=ame;uid=ame;pwd=ame;SslMode=None;AllowPublicKeyRetrieval=true"
    ' Texts of the modal windows answered by Answer, newest last.
    Public ReadOnly Shown As New List(Of String)

    Public Sub Init()
        CustomModule.ConnectionString = Conn
        CustomModule.UID = "ADMIN"
        CustomModule.AppMsg = "Test"
        If CustomModule.F Is Nothing OrElse CustomModule.F.IsDisposed Then
            CustomModule.F = New Form With {.IsMdiContainer = True}
            CustomModule.F.Show()
        End If
    End Sub

    ' A fresh id for a test's own rows.
    Public Function NewId(prefix As String) As String
        Return prefix & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
    End Function

    Public Function Exec(sql As String, ParamArray args() As Object) As Integer
        Using c As New MySqlConnection(Conn), cmd As New MySqlCommand(sql, c)
            For i = 0 To args.Length - 1 : cmd.Parameters.AddWithValue("@p" & i, args(i)) : Next
            c.Open()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(sql As String, ParamArray args() As Object) As Object
        Using c As New MySqlConnection(Conn), cmd As New MySqlCommand(sql, c)
            For i = 0 To args.Length - 1 : cmd.Parameters.AddWithValue("@p" & i, args(i)) : Next
            c.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Runs a job; every modal window it opens is answered with the next of the given results (the last one
    ' repeats), its text (caption and labels) kept in Shown. Returns how many were answered.
    Public Function Answer(job As Action, ParamArray results() As DialogResult) As Integer
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim n = 0
        Dim t As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                    If known.Contains(f) OrElse Not f.Modal OrElse Not f.Visible Then Continue For
                    known.Add(f)
                    Shown.Add(f.Text & ": " & String.Join(" ", AllText(f)))
                    f.DialogResult = results(Math.Min(n, results.Length - 1))
                    n += 1
                Next
            End Sub
        t.Start()
        Try
            job()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return n
    End Function

    ' Runs a job; the modal windows it opens go in turn to Acts (then they are answered OK), each act run from the
    ' window's own message loop, so that it may click buttons that open further windows. A window that its act leaves
    ' open fails the test with its text, and is closed. Returns their captions and message texts.
    Public Function Drive(Job As Action, ParamArray Acts() As Action(Of Form)) As List(Of String)
        Dim Known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)), Texts As New List(Of String), Err As Exception = Nothing
        Using T As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler T.Tick, Sub()
                                   For Each W As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso Known.Add(x)).ToList
                                       Dim Act = If(Texts.Count < Acts.Length, Acts(Texts.Count), Sub(x As Form) x.DialogResult = DialogResult.OK)
                                       Texts.Add(W.Text & ": " & W.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(W))
                                       Dim Text = Texts.Last
                                       Dim Fail = Sub(ex As Exception)
                                                      If Err Is Nothing Then Err = ex
                                                      W.DialogResult = DialogResult.Cancel
                                                  End Sub
                                       W.BeginInvoke(Sub()
                                                         Try
                                                             Act(W)
                                                         Catch ex As Exception
                                                             Fail(ex) : Return
                                                         End Try
                                                         ' Checked after what the act itself left to the window's loop.
                                                         If W.Visible Then W.BeginInvoke(Sub() If W.Visible AndAlso W.DialogResult = DialogResult.None Then Fail(New Exception("Left open: " & Text)))
                                                     End Sub)
                                   Next
                               End Sub
            T.Start()
            Job()
        End Using
        If Err IsNot Nothing Then Throw New Exception(String.Join(" | ", Texts), Err)
        Return Texts
    End Function

    Private Function AllText(c As Control) As IEnumerable(Of String)
        Dim l As New List(Of String)
        ' Mono's message box paints its text: read it from the form's field.
        Dim fi = c.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then l.Add(CStr(fi.GetValue(c)))
        For Each x As Control In c.Controls
            If TypeOf x Is Label OrElse TypeOf x Is TextBox Then l.Add(x.Text)
            l.AddRange(AllText(x))
        Next
        Return l
    End Function

    ' The last message shown.
    Public Function LastShown() As String
        Return If(Shown.Count = 0, "", Shown(Shown.Count - 1))
    End Function
End Module
