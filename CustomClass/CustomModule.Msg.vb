Imports System.Text.RegularExpressions
' Messages, rights, the audit log and the checks that refuse with a message.
Partial Public Module CustomModule
    ' The text of each message key; {0}, {1} take the arguments in order.
    Private ReadOnly MsgText As New Dictionary(Of MSG_KEY, String) From {
        {MSG_KEY.M001, "The {0} '{1}' has been saved successfully."},
        {MSG_KEY.Deleted, "The {0} '{1}' has been deleted successfully."},
        {MSG_KEY.M002, "The {0} '{1}' has been updated successfully."},
        {MSG_KEY.Exists, "The {0} '{1}' already exists."},
        {MSG_KEY.Deleting, "Are you sure you want to delete {0} '{1}'?"},
        {MSG_KEY.Error_, "An error occurred."},
        {MSG_KEY.A14, "Invalid {0}. Operation not allowed!"},
        {MSG_KEY.No_Record, "No record found."},
        {MSG_KEY.A12, "The amount applied is bigger than the balance. Operation not allowed!"},
        {14, "Invalid exchange rate. Operation not allowed!"},
        {15, "The {0} must settle the selected {1} in full. Operation not allowed!"},
        {MSG_KEY.A23, "Transaction get 0.00 value ordered not allowed. Operation not allowed!"},
        {MSG_KEY.Post, "Do you want to post {0} '{1}'?"},
        {MSG_KEY.Repost, "Do you want to repost {0} '{1}'?"},
        {MSG_KEY.Unpost, "Do you want to unpost {0} '{1}'?"},
        {MSG_KEY.Success, "{0} successfully."},
        {MSG_KEY.M113, "The {0} '{1}' is not Open. Operation not allowed!"}}

    ' Shows the key's message with its arguments (arrays are flattened; arguments without a place in the
    ' text go on new lines); a question asks Yes/No and returns True on Yes, other types return True.
    Public Function Loading_Message(Optional MsgType As MSG_TYPE = MSG_TYPE.Error, Optional Key As MSG_KEY = MSG_KEY.Error_,
                                    Optional Arg1 As Object = Nothing, Optional Arg2 As Object = Nothing, Optional Arg3 As Object = Nothing) As Boolean
        Dim args As New List(Of Object)
        For Each a In {Arg1, Arg2, Arg3}
            If TypeOf a Is Array Then args.AddRange(CType(a, Array).Cast(Of Object)) Else If a IsNot Nothing Then args.Add(a)
        Next
        Dim s As String = If(MsgText.ContainsKey(Key), MsgText(Key), ""), t = s
        For i = 0 To args.Count - 1
            If s.Contains("{" & i & "}") Then t = t.Replace("{" & i & "}", Convert.ToString(args(i))) Else t &= vbCrLf & Convert.ToString(args(i))
        Next
        Dim Ask = MsgType = MSG_TYPE.Question OrElse {MSG_KEY.Deleting, MSG_KEY.Post, MSG_KEY.Repost, MSG_KEY.Unpost}.Contains(Key)
        Dim Style = If(Ask, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, {MsgBoxStyle.Critical, MsgBoxStyle.Information, MsgBoxStyle.Question, MsgBoxStyle.Exclamation}(MsgType))
        Dim r = MsgBox(t.Trim, Style, AppMsg)
        Return r = MsgBoxResult.Yes OrElse r = MsgBoxResult.Ok
    End Function

    ' True refuses (with a message): the user holds no row for the form (or '*') and the right (or -1).
    Public Function MyPermission(Frm As FrmRep, Perm As Permission, FormName As String) As Boolean
        If Exist("ame_sys_right", "var_uid", {"var_uid", "=", UID, "AND", "var_form", "IN", New Object() {FormName, "*"}, "AND", "int_right", "IN", New Object() {CInt(Perm), -1}}, {}, False) Then Return False
        Return Refuse(Nothing, "right", "User '" & UID & "' may not " & Perm.ToString & " on " & FormName & ".")
    End Function

    ' Writes an audit row: user, time, module, action and document id.
    Public Sub MyLog(Mdl As ModuleType, Action As ActionType, Id As String)
        InsertTable("ame_sys_log", "var_uid", UID, "dat_date", Now, "var_module", Mdl.ToString, "var_action", Action.ToString, "var_docid", Id)
    End Sub

    ' True refuses (with a message): DocDate lies in a locked period.
    Public Function SysLockPeriod(DocName As String, Id As String, DocDate As Date) As Boolean
        If Not Exist("ame_sys_lock_period", "int_id", {"dat_from", "<=", DocDate.Date, "AND", "dat_to", ">=", DocDate.Date}, {}, False) Then Return False
        Return Refuse(Nothing, "date", "The date " & DocDate.ToString("dd-MMM-yyyy") & " of " & DocName & " '" & Id & "' lies in a locked period.")
    End Function

    ' True when a class value must be a known class: a class may be left blank, a given one is checked.
    Public Function SysClass(Value As String) As Boolean
        Return NullOK(Value).Trim <> ""
    End Function

    ' True refuses (with a message): an account of the list is kept in a currency other than Currency
    ' (an account without currency takes any). QuotedAccountList is a quoted list, 'a','b' (a quote doubled or
    ' escaped by a backslash); its ids are passed as parameters.
    Public Function MyDisallowMultiCurrency(People As Enum_People, Currency As String, QuotedAccountList As String) As Boolean
        Dim Ids = From m As Match In Regex.Matches(QuotedAccountList, "'((?:''|\\.|[^'\\])*)'")
                  Select Regex.Replace(m.Groups(1).Value, "''|\\(.)", Function(x) If(x.Value = "''", "'", x.Groups(1).Value))
        Dim DT = GetTable("ame_mt_acc", "var_id, var_cur", Nothing, {"var_id", "IN", Ids.ToArray, "AND", "var_cur", "<>", "", "AND", "var_cur", "<>", Currency})
        If DT.Rows.Count = 0 Then Return False
        Return Refuse(Nothing, "account currency", "The account '" & DT(0)(0) & "' is kept in " & DT(0)(1) & ", not in " & Currency & ".")
    End Function

    ' True (message, focus) when the combo holds no chosen item.
    Public Function InvalidComboBox(Cmb As ComboBox, Caption As String()) As Boolean
        If Cmb.SelectedIndex >= 0 AndAlso Cmb.Text.Trim <> "" Then Return False
        Return Refuse(Cmb, Caption(0))
    End Function

    ' True (message, focus) when the box is blank or no row of TableName meets Cond.
    Public Function InvalidTextBoxDatabase(Txt As TextBox, Caption As String(), TableName As String, Field As String, ParamArray Cond() As Object) As Boolean
        If Txt.Text.Trim <> "" AndAlso Exist(TableName, Field, Cond, {}, False) Then Return False
        Return Refuse(Txt, Caption(0))
    End Function

    ' True (message, focus) when no line of the grid holds a value in column Col.
    Public Function InvalidLineNumber(Grid As DataGridView, Optional Col As Integer = 0) As Boolean
        If Grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) Not r.IsNewRow AndAlso NullOK(r.Cells(Col).Value).Trim <> "") Then Return False
        Return Refuse(Grid, "line number")
    End Function

    ' Shows "Invalid <Caption>" (and Detail), focuses Ctl and returns True.
    Private Function Refuse(Ctl As Control, Caption As String, Optional Detail As String = Nothing) As Boolean
        Loading_Message(MSG_TYPE.Warning, MSG_KEY.A14, Caption, Detail)
        Ctl?.Focus()
        Return True
    End Function
End Module
