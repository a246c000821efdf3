' Sets up an accounts-receivable payment form and lets the user create master records without
' leaving it. The constructor builds one data adapter over four detail tables and maps a joined
' header query onto controls by position. Each MyAddNew method opens a master-data form modally in
' new-record mode. When that form closes with Yes, the method re-reads the saved record, only if
' it is not inactive, and copies its id and name into this form's fields or into a grid row. The
' customer path also refreshes the currency, loads related rows and recalculates totals.
Imports CustomClass.CustomModule
Imports System.Windows.Forms

Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    Private Cond As Object()
    Private WithEvents BTN_GRID As Button

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Assigning the grid's button to a WithEvents field connects any Handles BTN_GRID handlers
        ' to it.
        BTN_GRID = DGV.att_Button

        Enable(False)

        B_PAID.Enabled = False

        ' The combo array and the type-key array are parallel, so C_TYPE is filled from the
        ' AR_PY_TT entries.
        LoadSysType("AR_PY", New ComboBox() {C_TYPE}, {"AR_PY_TT"})

        ' All four tables are filtered by the same @var_id, so one parameter value loads every
        ' detail set for a document into Ds.
        Da = MySqlDataAdapter({"ame_ar_py_det", "ame_ar_py_app", "ame_ar_py_ite", "ame_ar_py_ite_app"}, "AR_PY_PI", {"var_id = @var_id", "var_id = @var_id", "var_id = @var_id", "var_id = @var_id"}, Ds)

        ' Table indexes follow the order of the table-name array: 1 is ame_ar_py_app, 2 is
        ' ame_ar_py_ite and 3 is ame_ar_py_ite_app. Reordering that array re-points these fields.
        DT_TEMP = Ds.Tables(1)
        DT_APP_ITE_1 = Ds.Tables(2)
        DT_APP_ITE_2 = Ds.Tables(3)

        Prefix()
        MyCurrency(1)

        ' LEFT JOINs keep payments that have no customer, class, account or employee; the missing
        ' names then come back as '' through COALESCE.
        TableName = "ame_ar_py T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN ame_mt_cla T3 ON T1.var_claid = T3.var_id LEFT JOIN ame_mt_acc T4 ON T1.var_accid = T4.var_id LEFT JOIN ame_mt_emp T5 ON T1.var_empid = T5.var_id"
        OrderBy = "T1.var_id"
        ' Null text columns default to '' and the two rates default to 1, so controls never
        ' receive DBNull.
        Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_accid, ''), COALESCE(T4.var_name, ''), COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_prefix, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), COALESCE(T1.var_pmtref, ''), T1.dat_date, COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.var_cur, ''), COALESCE(T1.var_empid, ''), COALESCE(T5.var_name, '')"
        ' Ctr is matched to Field by position, and both hold 21 entries. For example, the 13th
        ' column, T1.var_desc, lands in T_REM, and dou_rate and dou_rate1 land in T_RATE1 and
        ' T_RATE2. Adding a column means adding a control at the same index.
        Ctr = {T_ID, C_TYPE, T_ACC, T_ACC_NAME, T_CUS, T_CUS_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_PMT, C_PREFIX, T_REF, T_REM, T_METH, T_PMT_REF, D_DATE, T_RATE1, T_RATE2, T_CUR, T_EMP, T_EMP_NAME}

        Cond = Nothing

    End Sub

    ''' <summary>
    ''' These three text boxes are created in code and receive var_cur, dou_rate and dou_rate1
    ''' through Ctr.
    ''' </summary>
    Private WithEvents T_CUR As New TextBox
    Private WithEvents T_RATE1 As New TextBox
    Private WithEvents T_RATE2 As New TextBox

    Public Sub MyAddNewEmployee()
        ' A True result from MyPermission stops the method before the child form is opened.
        If MyPermission(FrmRep.All, Permission.Inquiry, "MT_EMP") Then Exit Sub

        Dim EMP As New MT.MT_EMP
        With EMP
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' Clicking M_NEW before showing puts the child form into new-record state. The queued
            ' TAB is only processed once ShowDialog starts its message loop.
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            .K_SO.Checked = True
            If .ShowDialog() = DialogResult.Yes Then
                ' The new record is fetched by the id typed in the child form. If it is missing or
                ' marked inactive, DT is empty and nothing is copied.
                Dim DT As DataTable = GetTable("ame_mt_emp T1",
                                    "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`",
                                    Nothing,
                                    {"T1.var_id", "=", .T_ID.Text.Trim,
                                    "AND",
                                    "COALESCE(tin_inactive, 0)", "=", 0},
                                    Nothing,
                                    Nothing)
                If DT.Rows.Count > 0 Then
                    T_EMP.Text = DT(0)(0)
                    T_EMP_NAME.Text = DT(0)(1)
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewCustomer()
        If MyPermission(FrmRep.All, Permission.Inquiry, "MT_CUS") Then Exit Sub

        Dim CUS As New MT.MT_CUS
        With CUS
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            If .ShowDialog() = DialogResult.Yes Then
                Dim DT As DataTable = GetTable("ame_mt_cus",
                                    "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_pmttype, '') AS `var_pmttype`, COALESCE(var_cur, '') AS `var_cur`",
                                    Nothing,
                                    {"var_id", "=", .T_ID.Text.Trim,
                                    "AND",
                                    "COALESCE(tin_inactive, 0)", "=", 0},
                                    Nothing,
                                    Nothing)
                If DT.Rows.Count > 0 Then
                    T_CUS.Text = DT(0)("var_id")
                    T_CUS_NAME.Text = DT(0)("var_name")
                    T_METH.Text = DT(0)("var_pmttype")
                    T_CUR.Text = DT(0)("var_cur")
                    ' MyCurrency runs after T_CUR is set, so it works with the customer's
                    ' currency.
                    MyCurrency(2)
                    ' Related rows are loaded for the chosen customer and the current document id.
                    ' Calculate_Master then recomputes the header from them.
                    Load_Press(DT(0)("var_id"), T_ID.Text.Trim)
                    Calculate_Master()
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewClass(rr As DataGridViewRow)
        If MyPermission(FrmRep.All, Permission.Inquiry, "MT_CLA") Then Exit Sub

        Dim CLA As New MT.MT_CLA
        With CLA
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                ' The id is taken from column 0 of the child grid's current row, which needs a
                ' current cell when the dialog returns.
                Dim DT As DataTable = GetTable("ame_mt_cla",
                                    "var_id, COALESCE(var_name, '')",
                                    Nothing,
                                    {"var_id", "=", .DGV.Rows(.DGV.CurrentCell.RowIndex).Cells(0).Value,
                                    "AND",
                                    "COALESCE(tin_inactive, 0)", "=", 0},
                                    Nothing,
                                    Nothing)
                If DT.Rows.Count > 0 Then
                    ' With no grid row passed, the header class fields are filled. Otherwise only
                    ' that row's Class Id is set.
                    If IsNothing(rr) Then
                        T_CLA.Text = DT(0)(0)
                        T_CLA_NAME.Text = DT(0)(1)
                    Else
                        rr.Cells("Class Id").Value = DT(0)(0)
                    End If
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewMethod()
        If MyPermission(FrmRep.All, Permission.Inquiry, "MT_PMT_METH") Then Exit Sub

        Dim MT_PMT_METH As New MT.MT_PMT_METH
        With MT_PMT_METH
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                Dim DT As DataTable = GetTable("ame_mt_pmt_meth",
                                    "var_id",
                                    Nothing,
                                    {"var_id", "=", .DGV.Rows(.DGV.CurrentCell.RowIndex).Cells(0).Value,
                                    "AND",
                                    "COALESCE(tin_inactive, 0)", "=", 0},
                                    Nothing,
                                    Nothing)
                If DT.Rows.Count > 0 Then
                    T_METH.Text = DT(0)(0)
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewAccount(rr As DataGridViewRow)
        Dim ACC As New MT.MT_ACC
        With ACC
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                Dim DT As DataTable = GetTable("ame_mt_acc",
                                    "var_id, COALESCE(var_name, '')",
                                    Nothing,
                                    {"var_id", "=", .DGV.Rows(.DGV.CurrentCell.RowIndex).Cells(0).Value,
                                    "AND",
                                    "COALESCE(tin_inactive, 0)", "=", 0},
                                    Nothing,
                                    Nothing)
                If DT.Rows.Count > 0 Then
                    If IsNothing(rr) Then
                        T_ACC.Text = DT(0)(0)
                        T_ACC_NAME.Text = DT(0)(1)
                    Else
                        rr.Cells("Account Id").Value = DT(0)(0)
                        rr.Cells("Account Name").Value = DT(0)(1)
                        ' The first grid row takes the header class. Any later row copies Class Id
                        ' from the row above the grid's current cell, so filling row 3 takes row
                        ' 2's class.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("Class Id").Value = R.Cells("Class Id").Value
                        End If
                    End If
                End If
            End If
        End With
    End Sub
End Class
