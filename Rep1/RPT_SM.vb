Imports CustomClass

' The printed shipment. Param: 0 shipment.
Public Class RPT_SM
    Inherits RPT_BASE

    Protected Overrides Sub Build()
        Text = "Sales Shipment"
        ' The decimals come from the int_qty column of the procedure called with DEC_FUN, so the
        ' Quantity and FOC totals use quantity decimals.
        Dec = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "").Tables(0).Rows(0)("int_qty")
        ' The address join matches on customer, type 'MT-CUS' and ship id. Without a match,
        ' COALESCE leaves the name empty, and the stored var_shipaddr is still printed.
        Dim H = GetTable("ame_ar_sm T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN ame_mt_emp T3 ON T1.var_empid = T3.var_id" &
                         " LEFT JOIN ame_mt_ship_addr T4 ON (T1.var_cusid = T4.var_num AND T4.var_type = 'MT-CUS' AND T1.var_shipid = T4.var_id)",
                         "T1.dat_date, T1.var_type, T1.var_cusid, COALESCE(T2.var_name, ''), T1.var_empid, COALESCE(T3.var_name, ''), COALESCE(T4.var_name, ''), T1.var_shipaddr, T1.var_ref, T1.var_desc, T1.var_status",
                         Nothing, {"T1.var_id", "=", Param(0)}).Rows(0)
        Head.AddRange({"Shipment No: " & Param(0) & "    Date: " & CDate(H(0)).ToString("dd-MMM-yyyy") & "    Type: " & H(1) & "    Status: " & H(10),
                       "Customer: " & H(2) & " " & H(3), "Sales Person: " & H(4) & " " & H(5), "Ship To: " & H(6) & " " & H(7),
                       "Reference: " & H(8), "Description: " & H(9)})
        ' The Document column is taken from var_poid. RPT_BASE totals Quantity and FOC when they
        ' arrive as Double.
        Lines = GetTable("ame_ar_sm_det T1 LEFT JOIN ame_mt_ite T2 ON T2.var_id = T1.var_itemid",
                         "T1.var_poid AS `Document`, T1.var_itemid AS `Item`, COALESCE(T2.var_name, '') AS `Item Name`, T1.var_locid AS `Location`," &
                         " T1.var_uomid AS `UOM`, T1.dou_qty AS `Quantity`, T1.dou_foc AS `FOC`", "T1.int_line", {"T1.var_id", "=", Param(0)})
    End Sub
End Class
