Imports CustomClass

''' <summary>
''' The sale invoice window, and through AR_RET and AR_CN the sale return and credit note windows: B_F/B_P/B_N/B_L
''' show a document of its table (header and lines) at the form's ARR_INDEX slot; the menus open the shipment
''' history and, for an invoice, the payment history and a new receipt for it.
''' </summary>
Public Class AR_IN
    ' The document code that AR_SM_HIS takes ("AR-IN", "AR-RET", "AR-CN"), and the decimals of the amounts (of the
    ' document's currency, read on each move) and of the quantities.
    Dim Code As String, P_DEC_AMT As Integer = 2, P_DEC_QTY As Integer = 5
    Dim TableName As String, Field As String, OrderBy As String, Cond() As Object, Ctr() As Control, LineTable As String

    Public Sub New()
        Me.New("AR_IN", "Sale Invoice", "AR-IN")
    End Sub

    ' FormName is the form's Name and Tag (its FrmRep slot) and, in lower case, its table: ame_ar_in, ame_ar_ret, ...
    Protected Sub New(FormName As String, Caption As String, DocCode As String)
        InitializeComponent()
        Name = FormName : Tag = FormName : Text = Caption : Code = DocCode
        ' Receipts are made and listed for invoices only.
        VisibleCtrl(DocCode = "AR-IN", M_PY, M_PY_HIS)
        EnableCtrl(False, M_PY, M_PY_HIS, M_SM_HIS)
        LineTable = "ame_" & FormName.ToLower & "_det"
        TableName = "ame_" & FormName.ToLower & " T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id" &
                    " LEFT JOIN ame_mt_cla T3 ON T1.var_claid = T3.var_id"
        OrderBy = "T1.var_id"
        ' Each control takes the column at its position in Field.
        Field = "T1.var_id, T1.var_status, T1.dat_date, T1.var_cur, T1.var_ref, T1.dou_rate, T1.var_cusid, COALESCE(T2.var_name, ''), " &
                "T1.dou_amt, T1.var_claid, COALESCE(T3.var_name, ''), T1.dou_disc, T1.var_desc, T1.dou_net, T1.var_shipstatus, T1.var_pmtstatus"
        Ctr = {T_ID, L_STATUS, D_DATE, T_CUR, T_REF, T_RATE, T_CUS, T_CUS_NAME, T_AMT, T_CLA, T_CLA_NAME, T_DISC, T_REM, T_NET, L_SHIP, L_PMT}
        Try
            ' The quantity decimals, as AR_SM reads them.
            Dim DsDec As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            If DsDec.Tables(0).Rows.Count > 0 Then P_DEC_QTY = DsDec.Tables(0)(0)("int_qty")
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_, ex.Message)
        End Try
    End Sub

    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            End If
            ' The amount decimals of the document's currency, as AR_PY reads them.
            Dim Dec As DataTable = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AR", "P3", D_DATE.Value.ToString("yyyy-MM-dd")).Tables(0)
            If Dec.Rows.Count > 0 Then P_DEC_AMT = Dec(0)("C_DEC_AMT")
            For Each T In {T_AMT, T_DISC, T_NET}
                T.Text = ToDoubleFormat(T.Text, P_DEC_AMT)
            Next
            DGV.DataSource = GetTable(LineTable, "int_poline AS `Line`, var_itemid AS `Item Id`, var_desc AS `Description`, var_locid AS `Location`, " &
                                      "var_uomid AS `UOM`, dou_qty AS `Quantity`, dou_foc AS `FOC`, dou_price AS `Price`, dou_disc AS `Discount`, dou_amt AS `Amount`",
                                      "int_poline", {"var_id", "=", T_ID.Text.Trim})
            ' Quantity and FOC (columns 5 and 6) take the quantity decimals, the prices and amounts the currency's.
            For Each C As DataGridViewColumn In DGV.Columns
                If C.ValueType Is GetType(Double) Then C.DefaultCellStyle.Format = "N" & If(C.Index < 7, P_DEC_QTY, P_DEC_AMT)
            Next
            EnableCtrl(L_STATUS.Text <> "" And L_STATUS.Text <> "Deleted", M_PY, M_PY_HIS, M_SM_HIS)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_, ex.Message)
        End Try
    End Sub

    Sub Menu_Click(sender As Object, e As EventArgs) Handles M_PY.Click, M_PY_HIS.Click, M_SM_HIS.Click, M_CLOSE.Click
        Dim Customer = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim = "", "", " - " & T_CUS_NAME.Text.Trim)
        If sender Is M_PY Then
            ' A new receipt of this invoice, in the open AR_PY if there is one.
            If MyPermission(FrmRep.AR_PY, Permission.Add, "AR_PY") Then Exit Sub
            Dim FRM As AR_PY = If(GetChild("AR_PY", "AR_PY"), New AR_PY)
            With FRM
                .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                .M_NEW.PerformClick()
                .MyGenerateFromSales(T_ID.Text.Trim)
            End With
        ElseIf sender Is M_PY_HIS Then
            With New AR_PY_HIS_1
                .Params.Add(T_ID.Text.Trim) : .Params.Add(P_DEC_AMT)
                .L_1.Text = T_ID.Text.Trim : .L_2.Text = T_REF.Text.Trim : .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                .L_4.Text = Customer
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim = "", "", " - " & T_CLA_NAME.Text.Trim)
                .L_6.Text = T_NET.Text
                For Each L In {.L_CUR1, .L_CUR2, .L_CUR3, .L_CUR4, .L_CUR5, .L_CUR6}
                    L.Text = T_CUR.Text.Trim
                Next
                .ShowDialog()
            End With
        ElseIf sender Is M_SM_HIS Then
            With New AR_SM_HIS
                .Params.Add(Code) : .Params.Add(T_ID.Text.Trim) : .Params.Add(P_DEC_QTY)
                .L_1.Text = T_ID.Text.Trim : .L_2.Text = T_REF.Text.Trim : .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                .L_4.Text = Customer
                .ShowDialog()
            End With
        Else
            Close()
        End If
    End Sub

    Sub AR_IN_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub
End Class
