Imports CustomClass
Imports Xunit

' CustomModule's data access, navigation and conversions against the database.
Public Class DataAccessTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Init runs before every test here.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    <Fact> Public Sub NavigationFillsControlsAndStopsAtBothEnds()
        Dim tag = TestDb.NewId("N"), ids = {tag & "A", tag & "B", tag & "C"}
        ' The three classes share var_name = tag. Only the middle one, ids(1), has 1 in the third
        ' column, which Fld reads as tin_inactive.
        For i = 0 To 2 : TestDb.Exec("INSERT INTO ame_mt_cla VALUES (@p0, @p1, @p2)", ids(i), tag, If(i = 1, 1, 0)) : Next
        Using frm As New Form With {.Name = "AR_PY"}
            Dim t As New TextBox, k As New CheckBox, d As New DateTimePicker With {.Value = #2001-02-03#}
            Dim Cond As Object() = {"var_name", "=", tag}
            ' The combo is bound to the same three rows, so its SelectedValue can follow the
            ' var_id given to it.
            Dim cb As New ComboBox With {.DataSource = GetTable("ame_mt_cla", "var_id, var_name", Nothing, Cond), .ValueMember = "var_id", .DisplayMember = "var_name"}
            frm.Controls.AddRange({t, k, d, cb})
            frm.Show()
            ' The controls are listed in the same order as the four expressions in Fld. The combo
            ' receives var_id, and the date picker receives the date expression.
            Dim Ctr As Control() = {t, k, cb, d}
            Dim Fld = "var_id, tin_inactive, var_id, IF(tin_inactive = 1, NULL, CAST('2020-05-06' AS DATETIME))"
            ' Starting from -1, Previous shows the first row, ids(0).
            ARR_INDEX(FrmRep.AR_PY) = -1
            MOVE_P("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            Assert.Equal({ids(0), False, ids(0), #2020-05-06#}, {t.Text, k.Checked, cb.SelectedValue, d.Value})
            MOVE_N("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            ' ids(1)'s date expression is NULL, yet the picker still holds 2020-05-06 from ids(0).
            ' A NULL therefore leaves the control unchanged.
            Assert.Equal({ids(1), True, ids(1), #2020-05-06#}, {t.Text, k.Checked, cb.SelectedValue, d.Value})
            MOVE_L("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            ' Next from the last row stays on ids(2), and the index stays 2.
            MOVE_N("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            Assert.Equal(ids(2), t.Text)
            Assert.Equal(2, ARR_INDEX(FrmRep.AR_PY))
            MOVE_F("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, Cond, 0)
            Assert.Equal(ids(0), t.Text)
            ' No rows: the controls stay.
            MOVE_L("ame_mt_cla", Fld, "var_id", OFFSET._BOX, Ctr, {"var_name", "=", tag & "X"}, 0)
            Assert.Equal(ids(0), t.Text)
            ' INDEX_NUM then Next shows the record, by the table's primary key (string or numeric).
            ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_mt_cla", ids(1))
            MOVE_N("ame_mt_cla", "var_id", "var_id", OFFSET._BOX, {t}, Nothing, 0)
            Assert.Equal(ids(1), t.Text)
            TestDb.Exec("CREATE TABLE IF NOT EXISTS t_test_je (int_jid INT NOT NULL PRIMARY KEY)")
            TestDb.Exec("INSERT IGNORE INTO t_test_je VALUES (9), (10), (11)")
            ' The key here is a Long, 10L, for the numeric int_jid column.
            ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("t_test_je", 10L)
            MOVE_N("t_test_je", "int_jid", "int_jid", OFFSET.TWO, {t}, Nothing, 0)
            Assert.Equal("10", t.Text)
        End Using
    End Sub

    <Fact> Public Sub Conversions()
        ' Each 10.005 becomes 10.01, so the sum is 20.02.
        Assert.Equal(20.02, ToDouble(10.005, 2) + ToDouble(10.005, 2))
        ' -2.5 rounds away from zero to -3, not to the even -2.
        Assert.Equal(-3.0, ToDouble("-2.5", 0))
        ' The thousands separator is accepted, giving 1234.5.
        Assert.Equal(1234.5, ToDouble("1,234.50", 2))
        Assert.Equal({0.0, 0.0, 0.0}, {ToDouble(Nothing, 2), ToDouble(DBNull.Value, 2), ToDouble(" ", 2)})
        Assert.Equal("1,234.50", ToDoubleFormat(1234.5, 2))
        Assert.Equal(0.123456789, ToDoubleNoRound("0.123456789"))
        ' Leading zeros are dropped. A non-numeric string such as "A1" gives 0.
        Assert.Equal({12L, 0L}, {ToLong("0012"), ToLong("A1")})
        Assert.Equal("", NullOK(DBNull.Value))
    End Sub
End Class
