Imports System.Globalization
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient

' Data access, record navigation and conversions of the shared library. Every call opens its own connection
' (ConnectionString). A condition array (Cond) holds triples "column expression", operator, value joined by
' "AND" tokens; an IN value is an array. Values always go to the server as parameters.
Partial Public Module CustomModule
    ' One record position per navigable form, indexed by FrmRep; -1 = no record (Next shows the first).
    Public ARR_INDEX As Integer() = Enumerable.Repeat(-1, 41).ToArray

    ' Limit: the LIMIT clause ("offset, count"); the forms pass Nothing.
    Public Function GetTable(TableName As String, Field As String, Optional OrderBy As String = Nothing, Optional Cond As Object() = Nothing,
                             Optional Limit As Object = Nothing, Optional GroupBy As String = Nothing) As DataTable
        Dim c = Cmd("")
        c.CommandText = "SELECT " & Field & " FROM " & TableName & Where(Cond, c) & If(GroupBy = "", "", " GROUP BY " & GroupBy) &
            If(OrderBy = "", "", " ORDER BY " & OrderBy) & If(NullOK(Limit) = "", "", " LIMIT " & Limit)
        Return Fill(c).Tables(0)
    End Function

    ' NV: "column", value, "column", value, ...
    Public Sub InsertTable(TableName As String, ParamArray NV() As Object)
        Run(Cmd("INSERT INTO " & TableName & " (" & Names(NV, "{0}") & ") VALUES (" & Names(NV, "@{0}") & ")", NV))
    End Sub

    Public Sub UpdateTable(TableName As String, Cond As Object(), ParamArray NV() As Object)
        Dim c = Cmd("", NV)
        c.CommandText = "UPDATE " & TableName & " SET " & Names(NV, "{0} = @{0}") & Where(Cond, c)
        Run(c)
    End Sub

    ' A table expression with aliases ("t1 T1 LEFT JOIN t2 T2 ON ...") deletes the matching rows of every aliased table.
    Public Sub DeleteTable(TableName As String, ParamArray Cond() As Object)
        Dim c = Cmd("")
        c.CommandText = "DELETE " & String.Join(", ", From m As Match In Regex.Matches(TableName, "(?:^|JOIN)\s*\w+\s+(\w+)", RegexOptions.IgnoreCase)
                                                      Select m.Groups(1).Value) & " FROM " & TableName & Where(Cond, c)
        Run(c)
    End Sub

    ' True when a row matches Cond; with MsgIfFound it then tells that the {MsgArgs(0)} '{MsgArgs(1)}' already exists.
    Public Function Exist(TableName As String, Field As String, Cond As Object(), MsgArgs As Object(), MsgIfFound As Boolean) As Boolean
        Exist = GetTable(TableName, Field, Nothing, Cond, 1).Rows.Count > 0
        If Exist AndAlso MsgIfFound Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.Exists, MsgArgs)
    End Function

    ' Every result set of the stored procedure, in order. P: "P1", value, "P2", value, ...
    Public Function GetProcedure(Name As String, ParamArray P() As Object) As DataSet
        Dim c = Cmd(Name, P)
        c.CommandType = CommandType.StoredProcedure
        Return Fill(c)
    End Function

    ' The stored function's result; NULL gives "".
    Public Function GetFunction(Name As String, ParamArray P() As Object) As Object
        Dim r = Run(Cmd("SELECT " & Name & "(" & Names(P, "@{0}") & ")", P), True)
        Return If(IsDBNull(r), "", r)
    End Function

    Public Sub ExecuteProcedue(Name As String, ParamArray P() As Object)
        GetProcedure(Name, P)
    End Sub

    ' One adapter per table, selecting Tables(i) WHERE Conds(i) for @var_id; Ds gets each table empty (filled for
    ' @var_id = Name) with its full schema in database column order. The forms delete the stored rows and then
    ' Update rows left Modified, so every adapter's UpdateCommand writes the row anew (REPLACE).
    Public Function MySqlDataAdapter(Tables As String(), Name As String, Conds As String(), ByRef Ds As DataSet) As MySql.Data.MySqlClient.MySqlDataAdapter()
        Ds = New DataSet(Name)
        Dim Da(Tables.Length - 1) As MySql.Data.MySqlClient.MySqlDataAdapter
        For i = 0 To Tables.Length - 1
            Da(i) = New MySql.Data.MySqlClient.MySqlDataAdapter(Cmd("SELECT * FROM " & Tables(i) & " WHERE " & Conds(i), "var_id", Name))
            Da(i).Fill(Ds.Tables.Add())
            Dim Cols = Ds.Tables(i).Columns.Cast(Of DataColumn).SelectMany(Function(c) {c.ColumnName, Nothing}).ToArray
            Da(i).UpdateCommand = Cmd("REPLACE INTO " & Tables(i) & " (" & Names(Cols, "{0}") & ") VALUES (" & Names(Cols, "@{0}") & ")", Cols)
            For Each p As MySqlParameter In Da(i).UpdateCommand.Parameters : p.SourceColumn = p.ParameterName.Substring(1) : Next
        Next
        Return Da
    End Function

    ' The number of rows whose primary key sorts before Id, less one: ARR_INDEX(slot) = INDEX_NUM(table, id) and then
    ' Next (MOVE_N) shows record Id. Cond ("" at every call) is not used.
    Public Function INDEX_NUM(TableName As String, Id As Object, Optional Cond As String = "") As Integer
        Dim Key = GetTable("information_schema.KEY_COLUMN_USAGE", "COLUMN_NAME", "ORDINAL_POSITION",
                           {"TABLE_SCHEMA", "=", New MySqlConnectionStringBuilder(ConnectionString).Database, "AND", "TABLE_NAME", "=", TableName, "AND", "CONSTRAINT_NAME", "=", "PRIMARY"})
        Return GetTable(TableName, "COUNT(*)", Nothing, {Key(0)(0), "<", Id})(0)(0) - 1
    End Function

    ' MOVE_F/P/N/L show the first/previous/next/last row of SELECT Field FROM TableName ORDER BY OrderBy in Ctr
    ' (column k in Ctr(k)); the position is kept in ARR_INDEX at the FrmRep slot named by Ctr(0)'s form.
    Public Sub MOVE_F(TableName As String, Field As String, OrderBy As String, Mode As OFFSET, Ctr As Control(), Cond As Object(), KeyIndex As Integer)
        MoveTo(TableName, Field, OrderBy, Ctr, Cond, Function(i, n) 0)
    End Sub

    Public Sub MOVE_P(TableName As String, Field As String, OrderBy As String, Mode As OFFSET, Ctr As Control(), Cond As Object(), KeyIndex As Integer)
        MoveTo(TableName, Field, OrderBy, Ctr, Cond, Function(i, n) i - 1)
    End Sub

    Public Sub MOVE_N(TableName As String, Field As String, OrderBy As String, Mode As OFFSET, Ctr As Control(), Cond As Object(), KeyIndex As Integer)
        MoveTo(TableName, Field, OrderBy, Ctr, Cond, Function(i, n) i + 1)
    End Sub

    Public Sub MOVE_L(TableName As String, Field As String, OrderBy As String, Mode As OFFSET, Ctr As Control(), Cond As Object(), KeyIndex As Integer)
        MoveTo(TableName, Field, OrderBy, Ctr, Cond, Function(i, n) n - 1)
    End Sub

    ' Rounds half away from zero (through Decimal, so 10.005 gives 10.01); text may be grouped ("1,234.50").
    Public Function ToDouble(Value As Object, Decimals As Integer) As Double
        Return Math.Round(CDec(ToDoubleNoRound(Value)), Decimals, MidpointRounding.AwayFromZero)
    End Function

    Public Function ToDoubleFormat(Value As Object, Decimals As Integer) As String
        Return ToDouble(Value, Decimals).ToString("N" & Decimals, CultureInfo.InvariantCulture)
    End Function

    ' Nothing, DBNull and text that is not a number give 0.
    Public Function ToDoubleNoRound(Value As Object) As Double
        If TypeOf Value IsNot String Then Return If(Value Is Nothing OrElse IsDBNull(Value), 0, Convert.ToDouble(Value, CultureInfo.InvariantCulture))
        Dim d As Double
        Double.TryParse(Value, NumberStyles.Any, CultureInfo.InvariantCulture, d)
        Return d
    End Function

    ' "0012" gives 12; text that is not a whole number gives 0.
    Public Function ToLong(Value As Object) As Long
        Dim l As Long
        Long.TryParse(NullOK(Value).Trim, l)
        Return l
    End Function

    ' "" for Nothing and DBNull, otherwise the value's text.
    Public Function NullOK(Value As Object) As String
        Return Convert.ToString(Value)
    End Function

    Private Sub MoveTo(TableName As String, Field As String, OrderBy As String, Ctr As Control(), Cond As Object(), Pos As Func(Of Integer, Integer, Integer))
        Dim Slot As Integer = [Enum].Parse(GetType(FrmRep), Ctr(0).FindForm.Name)
        Dim n As Integer = GetTable(TableName, "COUNT(*)", Nothing, Cond)(0)(0)
        If n = 0 Then Exit Sub
        ARR_INDEX(Slot) = Math.Max(0, Math.Min(n - 1, Pos(ARR_INDEX(Slot), n)))
        Dim r = GetTable(TableName, Field, OrderBy, Cond, ARR_INDEX(Slot) & ", 1").Rows(0)
        For k = 0 To Ctr.Length - 1
            Dim c = Ctr(k), v = r(k)
            If TypeOf c Is DateTimePicker Then
                If Not IsDBNull(v) Then CType(c, DateTimePicker).Value = v
            ElseIf TypeOf c Is CheckBox Then
                CType(c, CheckBox).Checked = ToDouble(v, 0) <> 0
            ElseIf TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DataSource IsNot Nothing Then
                CType(c, ComboBox).SelectedValue = v
            Else
                c.Text = NullOK(v)
            End If
        Next
    End Sub

    ' A command on a new connection with the pairs "name", value of NV as parameters @name.
    Private Function Cmd(Sql As String, ParamArray NV() As Object) As MySqlCommand
        Cmd = New MySqlCommand(Sql, New MySqlConnection(ConnectionString))
        For i = 0 To NV.Length - 2 Step 2 : Cmd.Parameters.AddWithValue("@" & NV(i), NV(i + 1)) : Next
    End Function

    ' The names of NV ("name", value, ...) each put in Fmt, comma-separated.
    Private Function Names(NV As Object(), Fmt As String) As String
        Return String.Join(", ", NV.Where(Function(x, i) i Mod 2 = 0).Select(Function(x) String.Format(Fmt, x)))
    End Function

    ' " WHERE ..." for Cond, its values added to c as parameters; an empty IN list is false.
    Private Function Where(Cond As Object(), c As MySqlCommand) As String
        If Cond Is Nothing OrElse Cond.Length = 0 Then Return ""
        Dim s As New List(Of String)
        For i = 0 To Cond.Length - 1 Step 4
            Dim v = If(TypeOf Cond(i + 2) Is Array, CType(Cond(i + 2), IEnumerable).Cast(Of Object).ToArray, {Cond(i + 2)})
            Dim p = v.Select(Function(x) c.Parameters.AddWithValue("@w" & c.Parameters.Count, x).ParameterName).ToList
            s.Add(If(p.Count = 0, "1 = 0", Cond(i) & " " & Cond(i + 1) & If(TypeOf Cond(i + 2) Is Array, " (" & String.Join(", ", p) & ")", " " & p(0))))
        Next
        Return " WHERE " & String.Join(" AND ", s)
    End Function

    Private Function Fill(c As MySqlCommand) As DataSet
        Fill = New DataSet
        Call New MySql.Data.MySqlClient.MySqlDataAdapter(c).Fill(Fill)
    End Function

    Private Function Run(c As MySqlCommand, Optional Scalar As Boolean = False) As Object
        Using c.Connection
            c.Connection.Open()
            Return If(Scalar, c.ExecuteScalar, c.ExecuteNonQuery)
        End Using
    End Function
End Module
