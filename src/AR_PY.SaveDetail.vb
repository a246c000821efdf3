Imports CustomClass.CustomModule

Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form
    ' Grid keys of the invoice layout (0 invoice, 1 rate, 4 what the row settles, 5 amount due, 10 tick) and the GL
    ' layout (0 account, 2 class, 4 amount); C_COL and C_CUS name the invoice's columns in ame_ar_in and
    ' AME_PRO_LOAD_PY_PRESS. The receipt's lines are the rows whose amount (4) is not zero.
    Const C_COL_NO = 0, C_RATE = 1, C_AMT = 4, C_BAL = 5, C_SEL = 10, C_ACCID = 0, C_CLAID = 2, C_COL = "var_id", C_CUS = "var_cusid"

    ''' <summary>
    ''' Returns True when the save must stop and False when it may go on. Each failed check shows
    ''' its own message first, and grid checks also move the current cell to the offending value.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String) As Boolean
        '//==>> Validating blank data on compulsory columns
        If InvalidComboBox(C_PREFIX, {"Number Prefix"}) = True Then Return True '//Invalid control prefix
        If InvalidComboBox(C_TYPE, {"Transaction Type"}) = True Then Return True '//Invalid control type
        If InvalidTextBoxDatabase(T_CUS, {"Customer"}, Tbl.ame_mt_cus, "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True '//Invalid control customer
        If T_METH.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_METH, {"Payment Method"}, Tbl.ame_mt_pmt_meth, "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True '//Invalid control payment method
        End If
        If InvalidTextBoxDatabase(T_ACC, {"Account"}, Tbl.ame_mt_acc, "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True '//Invalid control account
        ' The customer is looked up again, this time with its stored currency, so the header
        ' currency must equal the customer's currency.
        If InvalidTextBoxDatabase(T_CUS, {"Currency"}, Tbl.ame_mt_cus, "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim) = True Then Return True '//Invalid control currency
        If T_EMP.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_EMP, {"Receive By"}, Tbl.ame_mt_emp, "var_id", "var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True '//Invalid control receiver
        End If
        ' The class is validated only when SysClass returns True for it.
        If SysClass(T_CLA.Text.Trim) = True Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, Tbl.ame_mt_cla, "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True ' //Invalid control class
        End If

        ' EndEdit commits a cell still being edited so the checks below read the typed value, not
        ' the old one.
        DGV.EndEdit()
        DGV.Select()
        '//==>> Get data grid date into array
        If Type = "Apply to Sale Invoice" Then
            With Me
                '//Data compulsory partner code and partner type
                Dim CELL As DataGridViewCell
                If InvalidLineNumber(DGV) = True Then Return True
                Dim ArrINLst() As Object = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False Select RW.Cells(C_COL_NO).Value).ToArray
                Dim DT_IN As DataTable = GetTable(Tbl.ame_ar_in + " T1", "T1.var_id, T1.var_cusid", Nothing, {"T1.var_id", "IN", ArrINLst}, Nothing, Nothing)
                ' The key is invoice plus customer, so the filter below rejects an invoice number
                ' that exists only under another customer.
                DT_IN.PrimaryKey = {DT_IN.Columns(0), DT_IN.Columns(1)}

                '// ck If Invoice Not Exist
                CELL = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso DT_IN.Select(C_COL & "='" & RW.Cells(C_COL_NO).Value & "' AND " & C_CUS & "='" & T_CUS.Text.Trim & "'").Length = 0 Select RW.Cells(C_COL_NO)).FirstOrDefault
                If Not IsNothing(CELL) Then MsgBox("The customer you chosen is not exist invoice: '" & CELL.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg) : DGV.CurrentCell = CELL : Return True
                '// validate balance
                Dim DT_Ba As DataTable = GetProcedure("AME_PRO_LOAD_PY_PRESS", "P1", T_CUS.Text.Trim, "P2", T_ID.Text.Trim, "P3", "AR-PY", "P4", P_DEC_AMT_FOR).Tables(0)
                DT_Ba.PrimaryKey = {DT_Ba.Columns(0)}
                ' What a row settles is compared with what the invoice still has open, only for rows
                ' whose invoice appears in the procedure result. Both sides are rounded to
                ' P_DEC_AMT_FOR first, so a difference smaller than that precision passes.
                CELL = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso DT_Ba.Select(C_COL & "='" & RW.Cells(C_COL_NO).Value & "'").Length > 0 AndAlso ToDouble(RW.Cells(C_AMT).Value, P_DEC_AMT_FOR) > ToDouble(DT_Ba.Select(C_COL & "='" & RW.Cells(C_COL_NO).Value & "'")(0).Item("Balance"), P_DEC_AMT_FOR) Select RW.Cells(C_AMT)).FirstOrDefault
                If Not IsNothing(CELL) Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A12) : DGV.CurrentCell = CELL : Return True
                '// Check Bal For Fully
                CELL = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso ToDouble(RW.Cells(C_BAL).Value, P_DEC_AMT_FOR) <> ToDouble(RW.Cells(C_AMT).Value, P_DEC_AMT_FOR) AndAlso (ToDouble(RW.Cells(C_SEL).Value, P_DEC_AMT_FOR) = 1) Select RW.Cells(C_BAL)).FirstOrDefault
                If Not IsNothing(CELL) Then Loading_Message(MSG_TYPE.Warning, 15, "receipt", "sale invoice") : DGV.CurrentCell = CELL : Return True
                '// Check Rate
                Dim R1 As List(Of DataGridViewRow) = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso (ToDouble(RW.Cells(C_SEL).Value, P_DEC_AMT_FOR) = 1)).ToList
                CELL = (From RW As DataGridViewRow In R1 Where (ToDouble(RW.Cells(C_RATE).Value, 4)) <= 0).Select(Function(RW) RW.Cells(C_RATE)).FirstOrDefault
                ' This check covers every row the receipt settles something of, ticked or not. The
                ' rate is rounded to 4 places, so any rate below 0.00005 counts as zero.
                CELL = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso ToDouble(RW.Cells(C_AMT).Value, P_DEC_AMT_FOR) <> 0 AndAlso ToDouble(RW.Cells(C_RATE).Value, 4) <= 0).Select(Function(RW) RW.Cells(C_RATE)).FirstOrDefault
                If Not IsNothing(CELL) Then Loading_Message(MSG_TYPE.Warning, 14) : DGV.CurrentCell = CELL : Return True
                '//Check Blank Receipt
                If (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False).Sum(Function(x) ToDouble(x.Cells(C_AMT).Value, P_DEC_AMT_FOR)) = 0 Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A23) : Return True '//Transaction get 0.00 value odered not allowed. Operation not allowed!
            End With
        Else
            With Me
                '//Validating on detail
                Dim CELL As DataGridViewCell
                If InvalidLineNumber(DGV) = True Then Return True
                '//==>> Get data grid account into array
                Dim DT_AC As DataTable = GetTable(Tbl.ame_mt_acc, "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                DT_AC.PrimaryKey = {DT_AC.Columns(0)}
                ' Accounts are matched only against active ones, so an inactive account fails just
                ' like an unknown one.
                Dim CELL_ = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso DT_AC.Select("var_id='" & RW.Cells(C_ACCID).Value & "'").Length = 0 Select RW.Cells(C_ACCID)).FirstOrDefault
                If Not IsNothing(CELL_) Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.INVALID_VALUE_FIELD, "Account") : DGV.CurrentCell = CELL_ : Return True
                '//==>> Get data grid class into array
                Dim DT_Cla As DataTable = GetTable(Tbl.ame_mt_cla, "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                DT_Cla.PrimaryKey = {DT_Cla.Columns(0)}
                CELL_ = (From RW As DataGridViewRow In DGV.Rows Where (RW.IsNewRow = False) AndAlso DT_Cla.Select("var_id='" & RW.Cells(C_CLAID).Value & "'").Length = 0 Select RW.Cells(C_CLAID)).FirstOrDefault
                If Not IsNothing(CELL_) Then
                    ' A missing class is rejected only when SysClass returns True for the cell
                    ' value.
                    If SysClass(NullOK(CELL_.Value)) = True Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.INVALID_VALUE_FIELD, "Class") : DGV.CurrentCell = CELL_ : Return True
                End If

                '//==> Multiple Currency
                Dim AccountIds As List(Of String) = (From RW As DataGridViewRow In DGV.Rows Where RW.Cells(C_ACCID).Value <> "" Select CStr(RW.Cells(C_ACCID).Value)).ToList
                '// ==> Check One Currency Deposit To Account
                If MyDisallowMultiCurrency(Enum_People.CUS, T_CUR.Text.Trim, "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(T_ACC.Text.Trim) _
                     & "','" & String.Join("','", AccountIds.Select(Function(x) MySql.Data.MySqlClient.MySqlHelper.EscapeString(x))) & "'") = True Then Return True
                '//==> check blank 
                CELL = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso (ToDouble(RW.Cells(C_AMT).Value, P_DEC_AMT_FOR) = 0) Select RW.Cells(C_AMT)).FirstOrDefault
                ' A line that rounds to zero is refused; negative line amounts pass this check.
                If Not IsNothing(CELL) Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A23) : DGV.CurrentCell = CELL : Return True '//Transaction get 0.00 value odered not allowed. Operation not allowed!

                If Type = "Prepayment" Then
                    '//Check amount paid by account is greater than amount due.
                    Dim Paid, AmountDue As Double
                    Paid = ToDouble(GetFunction("AME_FUN_AP_PY_PAID", "P1", "AR-PY", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)  '//What has been used of this prepayment
                    AmountDue = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR) '//Total payment amount due

                    '//Compare paid by global account and due
                    If Paid > 0 And Paid > AmountDue Then
                        ' Shown with 2 decimals whatever P_DEC_AMT_FOR is.
                        MsgBox("- Total Receipt : " & ToDoubleFormat(Paid, 2) & " is bigger than" & vbNewLine & _
                               "- Amount Due : " & ToDoubleFormat(AmountDue, 2) & vbNewLine & _
                               "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                        Return True
                    End If
                End If
            End With
        End If

        '//If data have been existed on transtion raise edit another time
        If MyEditCustomer(0) = True Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Num is the receipt id. Existing detail rows for Num are deleted and then written again from
    ''' the grid and temp tables.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        '//Delete table
        Ds.Tables(0).Rows.Clear()

        Dim RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        ' FUN_AR_NET is a form field built up with +=, so it must start at zero or a second save
        ' would add to the previous total.
        FUN_AR_NET = 0
        Dim cmdo As MySql.Data.MySqlClient.MySqlCommandBuilder
        ' The lines go into Ds.Tables(0) through DetailWriter's classes, their home amounts at RATE.
        Dim Writer As New DetailWriter With {.Num = Num, .Rate = RATE, .Owner = Me}
        Select Case C_TYPE.Text.Trim
            Case "Apply to Sale Invoice"
                '//==>> Get data grid date into array
                Dim ListINLst As List(Of DataGridViewRow) = (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False AndAlso ToDouble(RW.Cells(C_AMT).Value, P_DEC_AMT_FOR) <> 0).ToList
                ' Only the invoices the receipt settles something of count toward the home-currency net.
                Dim ArrINLst() As Object = (From RW As DataGridViewRow In ListINLst Select RW.Cells(C_COL_NO).Value).ToArray
                Dim DT_INLst As DataTable = GetTable(Tbl.ame_ar_in + " T1", "T1.var_id, T1.dou_rate", "T1.var_id", {"T1.var_id", "IN", ArrINLst}, Nothing, Nothing)
                DT_INLst.PrimaryKey = {DT_INLst.Columns(0)}
                ' Each such invoice gives a line (DetailWriter.InvoiceLine) and adds what it settles, at
                ' the invoice's own rate, to FUN_AR_NET.
                Dim InvoiceLines As New DetailWriter.InvoiceLine With {.InvoiceRates = DT_INLst, .Writer = Writer}
                ListINLst.ForEach(AddressOf InvoiceLines.Add)
            Case Else
                '//==>> Get data grid amount into total
                Dim GlLines As New DetailWriter.GlLine With {.Writer = Writer}
                Call (From RW As DataGridViewRow In DGV.Rows Where RW.IsNewRow = False).ToList.ForEach(AddressOf GlLines.Add)
                FUN_AR_NET = ToDouble(FUN_AR_NET * RATE, P_DEC_AMT_FUN)
        End Select

        '//Delete Table
        DeleteTable(Tbl.ame_ar_py_det & " T1 LEFT JOIN " & Tbl.ame_ar_py_app & " T2 ON (T1.var_id = T2.var_id) LEFT JOIN " & Tbl.ame_ar_py_ite & " T3 ON(T1.var_id = T3.var_id) LEFT JOIN " & Tbl.ame_ar_py_ite_app & " T4 ON(T1.var_id = T4.var_id)", "T1.var_id", "=", Num)

        ' This runs after the delete above, so the adapter writes into a detail table already
        ' cleared for Num.
        cmdo = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

        '//Saving detail discount
        Select Case C_TYPE.Text.Trim
            ' Every type writes its tables anew (the delete above took them): a GL or prepayment
            ' receipt keeps its selected item in ame_ar_py_ite.
            Case Else
                ' AcceptChanges clears earlier changes on the rows. The rows are then stamped with
                ' Num, and the second AcceptChanges makes Num part of their original values. After
                ' int_status is set, Update sees every row as Modified.
                DT_TEMP.AcceptChanges()
                DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) R(Cn.var_id) = Num)
                DT_TEMP.AcceptChanges()
                DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) R(Cn.int_status) = 1)

                cmdo = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
                Da(1).Update(DT_TEMP)

                    '//Save detail detail of apply to invoice
                    DT_APP_ITE_1.AcceptChanges()
                    DT_APP_ITE_1.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) R(Cn.var_id) = Num)
                    DT_APP_ITE_1.AcceptChanges()
                    DT_APP_ITE_1.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) R(Cn.int_status) = 1)

                    cmdo = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(2))
                    Da(2).Update(DT_APP_ITE_1)

                If C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
                    '//Save detail detail of apply to credit
                    DT_APP_ITE_2.AcceptChanges()
                    DT_APP_ITE_2.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) R(Cn.var_id) = Num)
                    DT_APP_ITE_2.AcceptChanges()
                    DT_APP_ITE_2.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) R(Cn.int_status) = 1)

                    cmdo = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(3))
                    Da(3).Update(DT_APP_ITE_2)
                End If
        End Select
    End Sub

End Class
