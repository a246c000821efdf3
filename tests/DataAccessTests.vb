Imports CustomClass
Imports Xunit

' CustomModule's data access, navigation and conversions against the database.
Public Class DataAccessTests
    Public Sub New()
        TestDb.Init()
    End Sub

    <Fact> Public Sub InsertSelectUpdateExistDelete()
        Dim a = TestDb.NewId("A"), b = a & "B"
        InsertTable("ame_mt_cla", "var_id", a, "var_name", "one", "tin_inactive", 0)
        InsertTable("ame_mt_cla", {"var_id", b, "var_name", "two", "tin_inactive", 1})
        InsertTable("ame_mt_cus", "var_id", a, "var_name", "cus")
        Dim dt = GetTable("ame_mt_cla T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", "T1.var_id DESC",
                          {"T1.var_id", "IN", {a, b}.ToArray, "AND", "T1.tin_inactive", "=", 1}, Nothing, Nothing)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal({b, "two"}, dt(0).ItemArray)
        Assert.Equal(2, GetTable("ame_mt_cla", "var_id", Nothing, {"var_id", "IN", New Object() {a, b}}).Rows.Count)
        Assert.Equal(0, GetTable("ame_mt_cla", "var_id", Nothing, {"var_id", "IN", New Object() {}}).Rows.Count)
        UpdateTable("ame_mt_cla", {"var_id", "=", a}, {"var_name", "uno"})
        Assert.Equal("uno", TestDb.Scalar("SELECT var_name FROM ame_mt_cla WHERE var_id = @p0", a))
        ' Found: with True the "already exists" message shows; a missing row is False and silent.
        Dim found As Boolean
        Assert.Equal(1, TestDb.Answer(Sub() found = Exist("ame_mt_cla", "var_id", {"var_id", "=", a}, {"class", a}, True), DialogResult.OK))
        Assert.True(found)
        Assert.Contains(a, TestDb.LastShown)
        Assert.Equal(0, TestDb.Answer(Sub() found = Exist("ame_mt_cla", "var_id", {"var_id", "=", a & "X"}, {"class", a}, True), DialogResult.OK))
        Assert.False(found)
        ' A join deletes from every aliased table.
        DeleteTable("ame_mt_cus T1 LEFT JOIN ame_mt_cla T2 ON (T1.var_id = T2.var_id)", "T1.var_id", "=", a)
        DeleteTable("ame_mt_cla", {"var_id", "=", b})
        Assert.Equal(0L, TestDb.Scalar("SELECT (SELECT COUNT(*) FROM ame_mt_cus WHERE var_id = @p0) + (SELECT COUNT(*) FROM ame_mt_cla WHERE var_id IN (@p0, @p1))", a, b))
    End Sub

    <Fact> Public Sub ProcedureAndFunction()
        TestDb.Exec("CREATE PROCEDURE IF NOT EXISTS t_test_proc(P1 VARCHAR(50), P2 INT) BEGIN " &
                    "INSERT INTO ame_mt_cla (var_id) VALUES (P1); SELECT var_id FROM ame_mt_cla WHERE var_id = P1; SELECT P2 * 2 AS n; END")
        TestDb.Exec("CREATE FUNCTION IF NOT EXISTS t_test_fun(P1 VARCHAR(50), P2 INT) RETURNS VARCHAR(60) RETURN IF(P1 = '', NULL, CONCAT(P1, P2))")
        Dim a = TestDb.NewId("P")
        Dim ds = GetProcedure("t_test_proc", "P1", a, "P2", 21)
        Assert.Equal(2, ds.Tables.Count)
        Assert.Equal(a, ds.Tables(0)(0)(0))
        Assert.Equal(42L, ds.Tables(1)(0)(0))
        ExecuteProcedue("t_test_proc", {"P1", a & "E", "P2", 1})
        Assert.Equal(2L, TestDb.Scalar("SELECT COUNT(*) FROM ame_mt_cla WHERE var_id LIKE @p0", a & "%"))
        Assert.Equal("x7", GetFunction("t_test_fun", "P1", "x", "P2", 7))
        Assert.Equal("", GetFunction("t_test_fun", New Object() {"P1", "", "P2", 7}))
    End Sub

    ' As AR_PY.6 saves: the first table's rows are Added; the others are stored rows deleted before and then
    ' Updated as Modified rows, each through a command builder made just before Update.
    <Fact> Public Sub AdapterInsertsAddedAndModifiedRows()
        TestDb.Exec("CREATE TABLE IF NOT EXISTS t_test_det (var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, int_status INT NOT NULL DEFAULT 0, PRIMARY KEY (var_id, int_line))")
        Dim a = TestDb.NewId("D"), Ds As DataSet = Nothing
        Dim Da = MySqlDataAdapter({"t_test_det", "t_test_det"}, "T_TEST", {"var_id = @var_id", "var_id = @var_id"}, Ds)
        Assert.Equal({"var_id", "int_line", "int_status"}, Ds.Tables(1).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(0, Ds.Tables(0).Rows.Count)
        Ds.Tables(0).Rows.Add(a, 1, 0)
        Dim cmdo = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
        Ds.Tables(1).Rows.Add("", 2, 0)
        Ds.Tables(1).AcceptChanges()
        Ds.Tables(1).Rows(0)(Cn.var_id) = a
        Ds.Tables(1).AcceptChanges()
        Ds.Tables(1).Rows(0)(Cn.int_status) = 1
        cmdo = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
        Da(1).Update(Ds.Tables(1))
        Assert.Equal("1:0 2:1", TestDb.Scalar("SELECT GROUP_CONCAT(int_line, ':', int_status ORDER BY int_line SEPARATOR ' ') FROM t_test_det WHERE var_id = @p0", a))
    End Sub

    <Fact> Public Sub NavigationFillsControlsAndStopsAtBothEnds()
        Dim tag = TestDb.NewId("N"), ids = {tag & "A", tag & "B", tag & "C"}
        For i = 0 To 2 : TestDb.Exec("INSERT INTO ame_mt_cla VALUES (@p0, @p1, @p2)", ids(i), tag, If(i = 1, 1, 0)) : Next
        Using frm As New Form With {.Name = "AR_PY"}
            Dim t As New TextBox, k As New CheckBox, d As New DateTimePicker With {.Value = #2001-02-03#}
            Dim Cond As Object() = {"var_name", "=", tag}
            Dim cb As New ComboBox With {.DataSource = GetTable("ame_mt_cla", "var_id, var_name", Nothing, Cond), .ValueMember = "var_id", .DisplayMember = "var_name"}
            frm.Controls.AddRange({t, k, d, cb})
            frm.Show()
            Dim Ctr As Control() = {t, k, cb, d}
            Dim Fld = "var_id, tin_inactive, var_id, IF(tin_inactive = 1, NULL, CAST('2020-05-06' AS DATETIME))"
            ARR_INDEX(FrmRep.AR_PY) = -1
            MOVE_P("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            Assert.Equal({ids(0), False, ids(0), #2020-05-06#}, {t.Text, k.Checked, cb.SelectedValue, d.Value})
            MOVE_N("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            Assert.Equal({ids(1), True, ids(1), #2020-05-06#}, {t.Text, k.Checked, cb.SelectedValue, d.Value})
            MOVE_L("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            MOVE_N("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            Assert.Equal(ids(2), t.Text)
            Assert.Equal(2, ARR_INDEX(21))
            MOVE_F("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            Assert.Equal(ids(0), t.Text)
            ' No rows: the controls stay.
            MOVE_L("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, {"var_name", "=", tag & "X"}, 0)
            Assert.Equal(ids(0), t.Text)
            ' INDEX_NUM then Next shows the record, by the table's primary key (string or numeric).
            ARR_INDEX(21) = INDEX_NUM("ame_mt_cla", ids(1))
            MOVE_N("ame_mt_cla", "var_id", "var_id", OFFSET._BOX, {t}, Nothing, 0)
            Assert.Equal(ids(1), t.Text)
            TestDb.Exec("CREATE TABLE IF NOT EXISTS t_test_je (int_jid INT NOT NULL PRIMARY KEY)")
            TestDb.Exec("INSERT IGNORE INTO t_test_je VALUES (9), (10), (11)")
            ARR_INDEX(21) = INDEX_NUM("t_test_je", 10L)
            MOVE_N("t_test_je", "int_jid", "int_jid", OFFSET.TWO, {t}, Nothing, 0)
            Assert.Equal("10", t.Text)
        End Using
    End Sub

    <Fact> Public Sub Conversions()
        Assert.Equal(20.02, ToDouble(10.005, 2) + ToDouble(10.005, 2))
        Assert.Equal(-3.0, ToDouble("-2.5", 0))
        Assert.Equal(1234.5, ToDouble("1,234.50", 2))
        Assert.Equal({0.0, 0.0, 0.0}, {ToDouble(Nothing, 2), ToDouble(DBNull.Value, 2), ToDouble(" ", 2)})
        Assert.Equal("1,234.50", ToDoubleFormat(1234.5, 2))
        Assert.Equal(0.123456789, ToDoubleNoRound("0.123456789"))
        Assert.Equal({12L, 0L}, {ToLong("0012"), ToLong("A1")})
        Assert.Equal("", NullOK(DBNull.Value))
    End Sub
End Class
