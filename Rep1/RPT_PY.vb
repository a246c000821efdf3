Imports CustomClass

' The printed receipt. Param: 0 receipt, 1 type, 2 customer, 3 source ("AR-PY"), 4 currency, 5 amount decimals.
Public Class RPT_PY
    Inherits RPT_BASE

    ''' <summary>
    ''' Text is not set here, so the title and document name are whatever the caller set before
    ''' loading.
    ''' </summary>
    Protected Overrides Sub Build()
        ' The amount decimals come from the caller in Param(5).
        Dec = Param(5)
        Dim H = GetTable("ame_ar_py T1 LEFT JOIN ame_mt_cus T2 ON T2.var_id = T1.var_cusid LEFT JOIN ame_mt_acc T3 ON T3.var_id = T1.var_accid",
                         "T1.dat_date, COALESCE(T2.var_name, ''), T1.var_accid, COALESCE(T3.var_name, ''), T1.var_pmttype, T1.var_pmtref, T1.var_ref, T1.var_desc, T1.var_status",
                         Nothing, {"T1.var_id", "=", Param(0)}).Rows(0)
        Head.AddRange({"Receipt No: " & Param(0) & "    Date: " & CDate(H(0)).ToString("dd-MMM-yyyy") & "    Status: " & H(8),
                       "Customer: " & Param(2) & " " & H(1), "Type: " & Param(1) & "    Currency: " & Param(4),
                       "Deposit To: " & H(2) & " " & H(3), "Payment Method: " & H(4) & "    Payment Ref: " & H(5),
                       "Reference: " & H(6), "Description: " & H(7)})
        ' For a prepayment, the paid figure comes from the database function, given the source,
        ' the receipt and the decimals.
        If Param(1) = "Prepayment" Then Head.Add("Paid: " & ToDoubleFormat(GetFunction("AME_FUN_AP_PY_PAID", "P1", Param(3), "P2", Param(0), "P3", Dec), Dec))
        ' The receipt type chooses the line columns. Their backtick aliases become the DataTable
        ' column names that RPT_BASE prints as headers, and any that arrive as Double are
        ' totalled.
        Dim Inv = Param(1) = "Apply to Sale Invoice"
        Lines = GetTable("ame_ar_py_det T1 LEFT JOIN ame_mt_acc T2 ON T2.var_id = T1.var_num",
                         If(Inv, "T1.var_num AS `Invoice`, T1.var_desc AS `Description`, T1.dou_disc AS `Discount`, T1.dou_app AS `Applied`, T1.dou_amt AS `Cash`",
                                 "T1.var_num AS `Account`, COALESCE(T2.var_name, '') AS `Account Name`, T1.var_claid AS `Class`, T1.var_desc AS `Description`, T1.dou_amt AS `Amount`"),
                         "T1.int_line", {"T1.var_id", "=", Param(0)})
    End Sub
End Class
