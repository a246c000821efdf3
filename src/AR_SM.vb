' Edits entries that its own messages call shipments: a header row in ame_ar_sm and detail lines
' in ame_ar_sm_det, shown in DGV. The constructor builds the query parts (TableName, Field,
' OrderBy, Ctr). The navigation buttons pass these to the MOVE_ helpers to fill the header
' controls, and Pagination then reloads the grid through AME_PRO_LOAD_ORDER. Saving runs
' Permission_Save, rewrites the detail rows with Insert_Detail, inserts or updates the header, and
' calls AME_PRO_UPDATE_PMT_STATUS. It then stores the position in ARR_INDEX and clicks B_N so the
' form reloads. Lookups go through DIALOG or an embedded SHOW popup, and CTRL records which text
' box opened that popup.
Imports CustomClass

''' <summary>
''' State shared by all handlers lives in fields: M_SAVE.Tag marks insert versus edit mode, CTRL
''' routes popup picks, and TXT_HIDE(0) carries the ship address id that has no visible control.
''' </summary>
Public Class AR_SM
    ''' <summary>
    ''' Set by TextBox_KeyPress to the text box that opened the popup. Temp_AddNew,
    ''' Temp_Form_Closing and DoubleClick_KeyPress read it to decide where a pick goes. Until a
    ''' popup is opened it holds the enum's first member, T_ID.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean
    ''' <summary>
    ''' Declared WithEvents so that assigning DGV.att_Button in the constructor attaches
    ''' BTN_GRID_Click to that button. F5 in the grid clicks it through DGV_KeyDown.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Acts as a value holder. The constructor fills it, and it is passed as the last parameter to
    ''' AME_PRO_LOAD_ORDER and AME_PRO_UPDATE_PMT_STATUS.
    ''' </summary>
    Private WithEvents T_CUR As New TextBox

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' This must run before Click_New or Pagination, because both set BTN_GRID.Visible.
            BTN_GRID = DGV.att_Button
            ' Keeps the header inputs and menu items off until the user starts a new entry or
            ' navigates to an existing one.
            Enable(False)
            ' The procedure returns two tables. The first gives the decimal count used for
            ' quantities and the second gives the value kept in T_CUR. If either table is empty,
            ' P_DEC_QTY_FUN keeps its default of 5 or T_CUR stays empty.
            Dim DsDec As DataSet = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            If DsDec.Tables(0).Rows.Count > 0 Then P_DEC_QTY_FUN = DsDec.Tables(0)(0)("int_qty")
            If DsDec.Tables(1).Rows.Count > 0 Then T_CUR.Text = DsDec.Tables(1)(0)("var_id")

            ' The T4 join matches on customer, the 'MT-CUS' type and var_shipid, so the ship
            ' address name shown always belongs to the header's own customer.
            TableName = "ame_ar_sm T1" & _
                        " LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id" & _
                        " LEFT JOIN ame_mt_emp T3 ON T1.var_empid = T3.var_id" & _
                        " LEFT JOIN ame_mt_ship_addr T4 ON (T1.var_cusid = T4.var_num AND T4.var_type = 'MT-CUS' AND T1.var_shipid = T4.var_id)"

            OrderBy = "T1.var_id"
            ' The 14 expressions line up one for one with the 14 controls in Ctr. For example, the
            ' 12th (T1.var_shipid) matches TXT_HIDE(0), the 13th (T4.var_name) matches T_SA and
            ' the 14th (var_shipaddr) matches T_SA_NAME. Keep both lists in step when adding a
            ' column. COALESCE turns NULLs into '' or 0 before they reach the controls.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), " & _
                    "COALESCE(T1.var_empid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_status, ''), " & _
                    "COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), T1.dat_date, COALESCE(T1.tin_progress, 0), " & _
                    "COALESCE(T1.var_shipid, ''), COALESCE(T4.var_name, ''), COALESCE(T1.var_shipaddr, '')"
            ' Control(13) is an upper bound, so the array holds 14 controls, matching the 14 Field
            ' expressions.
            Ctr = New Control(13) {T_ID, C_TYPE, T_CUS, T_CUS_NAME, T_EMP, T_EMP_NAME, L_STATUS, T_REF, _
                                  T_REM, D_DATE, K_PRO, TXT_HIDE(0), T_SA, T_SA_NAME}
            ' With no condition, navigation walks through every ame_ar_sm row, including those
            ' marked Deleted.
            Cond = Nothing
            ' Da(0) and Ds.Tables(0) are what Insert_Detail later clears, refills and writes
            ' through, so the table's column order must match the values Insert_Detail adds.
            Da = MySqlDataAdapter(New String(0) {"ame_ar_sm_det"}, "AR_SM_GS", New String(0) {"var_id = @var_id"}, Ds)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the employee form straight into new-entry mode. MyPermission returning True means
    ''' stop, so a denied inquiry permission ends the method before anything opens.
    ''' </summary>
    Sub MyAddNewEmployee()
        If MyPermission(FrmRep.All, Permission.Inquiry, "MT_EMP") = True Then Exit Sub
        Dim DIA As New MT.MT_EMP

        With DIA
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' The dialog is switched to a new entry before it is shown. The queued TAB and the
            ' preset K_SO tick take effect once it is displayed.
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            .K_SO.Checked = True

            ' Only a Yes result counts as saved. The new employee is read back and used only if it
            ' is active and has tin_rep = 1, otherwise T_EMP stays unchanged.
            If .ShowDialog = DialogResult.Yes Then
                Dim Dt As DataTable = GetTable("ame_mt_emp T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, New Object() _
                                                {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0, _
                                                "AND", "tin_rep", "=", 1}, Nothing, Nothing)
                If Dt.Rows.Count > 0 Then
                    T_EMP.Text = Dt(0)(0)
                    T_EMP_NAME.Text = Dt(0)(1)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Adds a ship address for the current customer and selects it. The customer must exist and be
    ''' active first, because new addresses are numbered and stored under T_CUS.
    ''' </summary>
    Sub MyAddNewShipAddress()
        If MyPermission(FrmRep.All, Permission.Inquiry, "MT_CUS") = True Then Exit Sub

        If InvalidTextBoxDatabase(T_CUS, New String(0) {"Customer"}, "ame_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", _
                                           "COALESCE(tin_inactive, 0)", "=", 0}) = True Then Exit Sub

        Dim DIA As New MT.MT_SHIP_ADDR
        With DIA
            .Text = "Add Shipping Address Information"
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .AddedMode = True

            ' If the customer already has a default address, the dialog's default box starts
            ' unticked so the new address does not take over by accident.
            Dim Dt As DataTable = GetTable("ame_mt_ship_addr", "var_id", Nothing, New Object() { _
                                                        "var_num", "=", T_CUS.Text.Trim, "AND", _
                                                        "var_type", "=", "MT-CUS", "AND", "tin_default", "=", 1}, Nothing, Nothing)
            If Dt.Rows.Count > 0 Then .K_SHIP.Checked = False

            If .ShowDialog = DialogResult.OK Then
                ' The next id is the largest numeric var_id among this customer's addresses plus
                ' one. For example, existing ids 1, 2 and 5 give 6, and a customer with no
                ' addresses gets 0 + 1 = 1.
                Dt = GetTable("ame_mt_ship_addr T1", "COALESCE(MAX(CONVERT(T1.var_id, UNSIGNED INTEGER)), 0) + 1 AS `MAX_NUM`", Nothing, New Object() _
                              {"T1.var_num", "=", T_CUS.Text.Trim, "AND", "T1.var_type", "=", "MT-CUS"}, Nothing, Nothing)

                ' When the new address is to be the default, tin_default is cleared on all of the
                ' customer's addresses first, so only the inserted one is left flagged.
                If .K_SHIP.Checked = True Then UpdateTable("ame_mt_ship_addr", New Object() {"var_num", "=", T_CUS.Text.Trim, _
                                     "AND", "var_type", "=", "MT-CUS"}, New Object() {"tin_default", 0})

                InsertTable("ame_mt_ship_addr", New Object() {"var_num", T_CUS.Text.Trim, "var_type", "MT-CUS", _
                                                              "var_id", Dt(0)(0), "var_name", .T_ADDR_NAME.Text.Trim, _
                                                              "var_addr", .T_ADDR.Text.Trim, _
                                                              "var_addr1", .T_ADDR_1.Text.Trim, _
                                                              "var_addr2", .T_ADDR_2.Text.Trim, _
                                                              "var_addr3", .T_ADDR_3.Text.Trim, _
                                                              "var_addr4", .T_ADDR_4.Text.Trim, _
                                                              "var_addr5", .T_ADDR_5.Text.Trim, _
                                                              "var_addr6", .T_ADDR_6.Text.Trim, _
                                                              "var_addr7", .T_ADDR_7.Text.Trim, _
                                                              "tin_default", If(.K_SHIP.Checked = True, 1, 0)})

                ' Fills the same three controls that the 12th to 14th Field expressions fill and
                ' that Click_Save writes back as var_shipid and var_shipaddr.
                TXT_HIDE(0).Text = Dt(0)(0)
                T_SA.Text = .T_ADDR_NAME.Text.Trim
                T_SA_NAME.Text = .T_ADDR.Text.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Turns the header inputs and the menu items on or off together. T_ID, L_STATUS and DGV are
    ''' not in either list.
    ''' </summary>
    Public Sub Enable(ByVal Enable As Boolean)
        Call EnableCtrl(Enable, B_CUS, C_TYPE, D_DATE, T_REF, T_REM, T_CUS, K_PRO, B_EMP, _
                        T_EMP, B_SA, T_SA, T_SA_NAME)

        Call EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_GEN)
    End Sub
    ''' <summary>
    ''' T_ID and C_TYPE are not cleared here, so Click_New sets them itself right after calling
    ''' this.
    ''' </summary>
    Public Sub Clear()
        Call ClearCtrl(New Control() {D_DATE, L_STATUS, T_CUS, T_CUS_NAME, T_REF, T_REM, _
                       DGV, K_PRO, T_EMP, T_EMP_NAME, T_SA, T_SA_NAME, _
                       TXT_HIDE(0)}, True)
    End Sub
    ''' <summary>
    ''' Puts the form into insert mode with an empty header and grid.
    ''' </summary>
    Public Sub Click_New()
        Enable(True) : Clear()
        C_TYPE.SelectedIndex = 0
        ' Click_Save looks for this marker to decide that the number must come from the prefix
        ' function.
        T_ID.Text = "***NEW***"
        ' An empty Tag is what Click_Save reads as insert mode, and "SAVE" means an existing
        ' entry.
        M_SAVE.Tag = "" : M_ATTACH.Image = Nothing : BTN_GRID.Visible = False
        ARR_INDEX(FrmRep.AR_SM) = -1
        ' Enable(True) has just turned on every menu item, so delete, print and attach are
        ' switched off again because no row exists yet.
        Call EnableCtrl(False, M_DELETE, M_PRINT, M_ATTACH)
    End Sub
    ''' <summary>
    ''' Saves in a fixed order: permission, validation, choosing the number, detail rows, then the
    ''' header, then the status procedure, then a reload. Any exception is shown as a message and
    ''' the reload is skipped.
    ''' </summary>
    Public Sub Click_Save()
        Try

            'Check permission
            If M_SAVE.Tag = "" Then
                ' MyPermission returning True blocks the save. Insert mode checks the Add right
                ' and edit mode checks the Edit right.
                If MyPermission(FrmRep.Form, Permission.Add, UCase(Me.Name)) = True Then Exit Sub
            Else
                If MyPermission(FrmRep.Form, Permission.Edit, UCase(Me.Name)) = True Then Exit Sub
            End If

            'Check the entry (type, customer, delivery person, ship address, lines, invoices)
            If Permission_Save(C_TYPE.Text.Trim) = True Then Exit Sub

            ' NUM holds the id that both the detail rows and the header are written under.
            Dim NUM As String = Nothing

            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    'Check valid number
                    NUM = GetFunction("AME_FUN_PREFIX", "P1", "AR-SM", "P2", 0)
                    ' The prefix function is called twice. The first call, with 0, is checked
                    ' against existing rows, and Exist with True stops the save when that number
                    ' is already used. The result of the second call, with 1, is the number
                    ' actually saved.
                    If Exist("ame_ar_sm", "var_id", New Object() {"var_id", "=", NUM}, {"shipment", NUM}, True) = True Then Exit Sub

                    NUM = GetFunction("AME_FUN_PREFIX", "P1", "AR-SM", "P2", 1)
                Else
                    ' A number the user typed in place of the marker is kept as it is, but an id
                    ' that already exists stops the save.
                    NUM = T_ID.Text.Trim
                    If Exist("ame_ar_sm", "var_id", New Object() {"var_id", "=", NUM}, {"shipment", NUM}, True) = True Then Exit Sub
                End If
            Else
                NUM = T_ID.Text.Trim
                ' An edit goes ahead only while the stored row is still In Progress or Completed.
                ' A Deleted row gives a warning and the save stops.
                If Exist("ame_ar_sm", "var_id", New Object() {"var_id", "=", NUM, "AND", "var_status", "IN", _
                    {"In Progress", "Completed"}.ToArray}, New String() {}, False) = False Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.INVALID_VALUE_FIELD, "Shipment") : Exit Sub
            End If

            'Save
            If M_SAVE.Tag = "" Then
                'Insert Transaction
                Insert_Detail(NUM)

                ' dat_date is the picked day plus the current time of day. Ticking K_PRO stores
                ' tin_progress 1 with status Completed, and leaving it unticked stores 0 with In
                ' Progress.
                InsertTable("ame_ar_sm", New Object() {"var_id", NUM, "var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, _
                                                       "var_empid", T_EMP.Text.Trim, "var_ref", T_REF.Text.Trim, _
                                                       "var_desc", T_REM.Text.Trim, "var_shipid", TXT_HIDE(0).Text.Trim, _
                                                       "var_shipaddr", T_SA_NAME.Text.Trim, "var_create", UID, "dat_create", Now, _
                                                       "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                                       "tin_progress", If(K_PRO.Checked = True, 1, 0), _
                                                       "var_status", If(K_PRO.Checked = True, "Completed", "In Progress")})

                ' From now on a further save on this form takes the update branch for the same
                ' number.
                M_SAVE.Tag = "SAVE" : T_ID.Text = NUM
                Loading_Message(MSG_TYPE.Information, MSG_KEY.M001, "shipment", NUM)
            Else
                'Insert Transaction
                Insert_Detail(NUM)

                ' The update leaves var_create and dat_create alone and records the modifier
                ' instead.
                UpdateTable("ame_ar_sm", New Object() {"var_id", "=", NUM}, New Object() {"var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, _
                                                        "var_empid", T_EMP.Text.Trim, "var_ref", T_REF.Text.Trim, _
                                                        "var_desc", T_REM.Text.Trim, "var_shipid", TXT_HIDE(0).Text.Trim, _
                                                        "var_shipaddr", T_SA_NAME.Text.Trim, _
                                                        "var_modify", UID, "dat_modify", Now, _
                                                        "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                                        "tin_progress", If(K_PRO.Checked = True, 1, 0), _
                                                        "var_status", If(K_PRO.Checked = True, "Completed", "In Progress")})

                Loading_Message(MSG_TYPE.Information, MSG_KEY.M002, "shipment", NUM)
            End If
            ' Maps the type to the code the procedure expects. Any other type leaves STR_CODE
            ' empty.
            Dim STR_CODE As String = ""
            Select Case C_TYPE.SelectedItem
                Case "AR-IN" : STR_CODE = "AR-SM-IN"
                Case "AR-RET" : STR_CODE = "AR-SM-RET"
                Case "AR-CN" : STR_CODE = "AR-SM-CN"
            End Select
            ' Runs after both an insert and an update, passing the entry's id and T_CUR.
            Call ExecuteProcedue("AME_PRO_UPDATE_PMT_STATUS", "P1", STR_CODE, "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)

            ' The position is stored in ARR_INDEX(FrmRep.AR_SM) and B_N is clicked, so the form
            ' reloads the entry from the database. The same pair of steps follows a delete and a pick
            ' from the B_ID lookup or the T_ID popup.
            ARR_INDEX(FrmRep.AR_SM) = INDEX_NUM("ame_ar_sm", NUM, "")
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deleting only sets var_status to Deleted. The header and detail rows stay in the tables. It
    ''' proceeds only for In Progress or Completed rows and after the user confirms.
    ''' </summary>
    Public Sub Click_Delete()
        Try
            If Exist("ame_ar_sm", "var_status", New Object() {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "IN", {"In Progress", "Completed"}.ToArray}, New String() {}, False) = True Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Deleting, "shipment", T_ID.Text.Trim) = True Then
                    UpdateTable("ame_ar_sm", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})
                    Dim STR_CODE As String = ""
                    Select Case C_TYPE.SelectedItem
                        Case "AR-IN" : STR_CODE = "AR-SM-IN"
                        Case "AR-RET" : STR_CODE = "AR-SM-RET"
                        Case "AR-CN" : STR_CODE = "AR-SM-CN"
                    End Select
                    ' The same status procedure as in Click_Save runs after the status change.
                    Call ExecuteProcedue("AME_PRO_UPDATE_PMT_STATUS", "P1", STR_CODE, "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)

                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Deleted, "shipment", T_ID.Text.Trim)
                    ' The deleted entry is reloaded. Pagination then clears its grid because
                    ' L_STATUS reads Deleted.
                    ARR_INDEX(FrmRep.AR_SM) = INDEX_NUM("ame_ar_sm", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    Public Overloads Sub Click_Preview()
        ' The report gets only the entry id as its parameter.
        Dim DIA As New Rep1.RPT_SM
        With DIA
            .Param.Add(T_ID.Text.Trim)
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Lets the user pick source documents in SYS_GEN and replaces the grid lines that came from
    ''' documents with the lines of the picked ones. The finder's caption and ModuleId follow the
    ''' current type, and any other type leaves them unset.
    ''' </summary>
    Public Sub Click_PO()
        Try
            Dim DIA As New SYS_GEN
            Select Case C_TYPE.Text.Trim
                Case "AR-IN"
                    DIA.Text = "Finder - Sale Invoice"
                    DIA.ModuleId = "AR-SM-IN"
                Case "AR-RET"
                    DIA.Text = "Finder - Sale Return"
                    DIA.ModuleId = "AR-SM-RET"
                Case "AR-CN"
                    DIA.Text = "Finder - Credit Note"
                    DIA.ModuleId = "AR-SM-CN"
            End Select

            ' Rows holds the grid lines that carry a document number. Their distinct numbers are
            ' passed to the finder as parameters.
            Dim Rows As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) NullOK(r.Cells("Num").Value) <> "").ToList
            Rows.Select(Function(r) r.Cells("Num").Value).Distinct.ToList.ForEach(Sub(v) DIA.Param.Add(v))

            ' The customer is passed in and read back, so choosing documents in the finder can
            ' change the header's customer.
            DIA.T_VEN.Text = T_CUS.Text.Trim
            DIA.T_VEN_NAME.Text = T_CUS_NAME.Text.Trim

            If DIA.ShowDialog = Windows.Forms.DialogResult.OK Then
                T_CUS.Text = DIA.T_VEN.Text.Trim
                T_CUS_NAME.Text = DIA.T_VEN_NAME.Text.Trim
                ' Collects column 1 from each finder row whose column 0 tick is set.
                Dim LS As List(Of String) = DIA.DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells(0).Value = True).Select(Function(r) NullOK(r.Cells(1).Value)).ToList

                ' The ids are joined into one quoted list for the procedure. For example, ids A
                ' and B become 'A','B'.
                Dim DsOrder As DataSet = GetProcedure("AME_PRO_LOAD_ORDER", "P1", DIA.ModuleId, _
                                                  "P2", "'" & String.Join("','", LS) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)

                ' Nothing changes when no row was ticked. Otherwise only rows that have a document
                ' number are removed, so lines without one stay in the grid.
                If LS.Count > 0 Then

                    Dim rs As DataGridViewRow = DIA.DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells(0).Value = True).Select(Function(r) r).FirstOrDefault()
                    Rows.ForEach(Sub(r1 As DataGridViewRow) DGV.Rows.Remove(r1))
                    ' Each procedure row is added by its ItemArray, so the result's column order
                    ' must match the grid's columns.
                    DsOrder.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r As DataRow) DGV.Rows.Add(r.ItemArray))

                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True to block the save. The checks run in order and stop at the first failure, which
    ''' shows its own message and, for grid rows, moves the current cell to the faulty one.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String) As Boolean
        'Type
        If InvalidComboBox(C_TYPE, New String(0) {"Type"}) = True Then Return True

        '*Customer 
        If InvalidTextBoxDatabase(T_CUS, New String(0) {"Customer"}, "ame_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Return True

        '*Delivery By 
        If InvalidTextBoxDatabase(T_EMP, New String(0) {"Delivery By"}, "ame_mt_emp", "var_id", New Object() {"var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Return True

        '*Shipping Address 
        If T_SA.Text.Trim <> "" Then
            ' A ship address is checked only when T_SA is filled. It must belong to this customer,
            ' have the hidden id in TXT_HIDE(0) and have the name shown.
            If InvalidTextBoxDatabase(T_SA, New String(0) {"Ship to Address"}, "ame_mt_ship_addr", "var_id", _
                                      New Object() {"var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS", "AND", "var_id", "=", TXT_HIDE(0).Text.Trim, _
                                                    "AND", "var_name", "=", T_SA.Text.Trim}) = True Then Return True
        End If


        'Line Number
        If InvalidLineNumber(DGV, 0) = True Then Return True
        ' Commits any cell still being edited, so the values read below include the user's last
        ' keystrokes.
        DGV.EndEdit()
        DGV.Select()

        ' The grid checks against sales documents run only for the AR-IN type. Other types pass
        ' after the line-number check.
        If "AR-IN" = Type Then
            Dim Dt As DataTable
            ' arr holds the Num value of every filled, non-new grid row and serves as the IN list
            ' for the query.
            Dim arr() As Object = (From r As DataGridViewRow In DGV.Rows Where (Not r.IsNewRow And NullOK(r.Cells("Num").Value) <> "") Select r.Cells("Num").Value).ToArray

            Dt = GetTable("ame_ar_in T1", "T1.var_id, T1.var_cusid", Nothing, New Object() {"T1.var_id", "IN", arr}, Nothing, Nothing)
            ' A two-column key of document id and customer lets Find test both at once.
            Dt.PrimaryKey = New DataColumn() {Dt.Columns(0), Dt.Columns(1)}

            ' This finds the first row whose document is not one of this customer's. For example,
            ' if Num X belongs to customer C2 while T_CUS is C1, Find(X, C1) returns Nothing and X
            ' is flagged.
            Dim BadCell As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows Where (Not r.IsNewRow And NullOK(r.Cells("Num").Value) <> "" And IsNothing(Dt.Rows.Find(New Object() {r.Cells("Num").Value, T_CUS.Text.Trim}))) Select r.Cells("Num")).FirstOrDefault

            If Not IsNothing(BadCell) Then
                MsgBox("The customer you chosen is not exist invoice: '" & BadCell.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                DGV.CurrentCell = DGV.Rows(BadCell.RowIndex).Cells(0)
                Return True
            End If

            ' If no row carries a document number, the else branch blocks the save.
            Dim RS As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow And NullOK(r.Cells("Num").Value) <> "").ToList
            If RS.Count > 0 Then
                Dim STR_CODE As String = ""
                Select Case C_TYPE.SelectedItem
                    Case "AR-IN"
                        STR_CODE = "AR-SM-IN"
                    Case "AR-RET"
                        STR_CODE = "AR-SM-RET"
                    Case "AR-CN"
                        STR_CODE = "AR-SM-CN"
                End Select

                ' Reloads the sold lines of the distinct documents in the grid, so the quantities
                ' below are compared with current data.
                Dt = GetProcedure("AME_PRO_LOAD_ORDER", "P1", STR_CODE, _
                                  "P2", "'" & String.Join("','", RS.Select(Function(r) r.Cells("Num").Value).Distinct.ToList) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim).Tables(0)

                ' The five-column key matches a grid row through its Num, Line and cells 0, 3 and
                ' 4.
                Dt.PrimaryKey = New DataColumn() {Dt.Columns("var_id"), Dt.Columns("int_poline"), _
                                                  Dt.Columns("var_itemid"), Dt.Columns("var_locid"), _
                                                  Dt.Columns("var_uomid")}

                ' RS_FOUND holds the grid rows that match a sold line. If none match, the save is
                ' blocked by the else branch.
                Dim RS_FOUND As List(Of DataGridViewRow) = RS.Where(Function(r) Not IsNothing(Dt.Rows.Find(New Object() {r.Cells("Num").Value, r.Cells("Line").Value, r.Cells(0).Value, _
                                                                                                                         r.Cells(3).Value, r.Cells(4).Value}))).ToList()
                If RS_FOUND.Count > 0 Then
                    ' A row counts as found when cells 0, 3 and 4 joined together equal those of
                    ' any found row. Num and Line are not part of this comparison.
                    BadCell = RS.Where(Function(r) Not RS_FOUND.Select(Function(r1) r1.Cells(0).Value & r1.Cells(3).Value & r1.Cells(4).Value).ToList.Contains _
                                         (r.Cells(0).Value & r.Cells(3).Value & r.Cells(4).Value)).Select(Function(r) r.Cells(0)).FirstOrDefault

                    If Not IsNothing(BadCell) Then
                        MsgBox("The item with record id: '" & BadCell.Value & "' is not exist in sales." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                        DGV.CurrentCell = BadCell
                        Return True
                    End If

                    ' Available quantity is dou_purqty minus dou_orderqty, compared with cell 9.
                    ' For example, 10 sold and 4 already ordered leaves 6, so entering 7 fails.
                    ' FirstOrDefault stops at the first failing row, so only one message is shown.
                    BadCell = RS_FOUND.Where(Function(r)
                                               Dim r1 As DataRow = Dt.Rows.Find(New Object() {r.Cells("Num").Value, r.Cells("Line").Value, r.Cells(0).Value, _
                                                                                              r.Cells(3).Value, r.Cells(4).Value})

                                               If ToDouble(r1("dou_purqty") - r1("dou_orderqty"), P_DEC_QTY_FUN) < ToDouble(r.Cells(9).Value, P_DEC_QTY_FUN) Then
                                                   MsgBox("The quantity ship cannot bigger than quantity sold." & vbNewLine & _
                                                          "- Available quantity for shipping : " & ToDouble(r1("dou_purqty") - r1("dou_orderqty"), P_DEC_QTY_FUN) & " " & r.Cells(4).Value & vbNewLine & _
                                                          "- Actually quantity you were input : " & ToDouble(r.Cells(9).Value, P_DEC_QTY_FUN) & " " & r.Cells(4).Value & vbNewLine & _
                                                          "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                                                   Return True
                                               End If
                                               Return False
                                           End Function).Select(Function(r) r.Cells(9)).FirstOrDefault

                    If Not IsNothing(BadCell) Then
                        DGV.CurrentCell = BadCell
                        Return True
                    End If

                    ' The same check for FOC, comparing dou_purfoc minus dou_orderfoc with cell
                    ' 10.
                    BadCell = RS_FOUND.Where(Function(r)
                                               Dim r1 As DataRow = Dt.Rows.Find(New Object() {r.Cells("Num").Value, r.Cells("Line").Value, r.Cells(0).Value, _
                                                                                              r.Cells(3).Value, r.Cells(4).Value})

                                               If ToDouble(r1("dou_purfoc") - r1("dou_orderfoc"), P_DEC_QTY_FUN) < ToDouble(r.Cells(10).Value, P_DEC_QTY_FUN) Then
                                                   MsgBox("The FOC ship cannot bigger than FOC sold." & vbNewLine & _
                                                          "- Available FOC for shipping : " & ToDouble(r1("dou_purfoc") - r1("dou_orderfoc"), P_DEC_QTY_FUN) & " " & r.Cells(4).Value & vbNewLine & _
                                                          "- Actually FOC you were input : " & ToDouble(r.Cells(10).Value, P_DEC_QTY_FUN) & " " & r.Cells(4).Value & vbNewLine & _
                                                          "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                                                   Return True
                                               End If
                                               Return False
                                           End Function).Select(Function(r) r.Cells(10)).FirstOrDefault

                    If Not IsNothing(BadCell) Then
                        DGV.CurrentCell = BadCell
                        Return True
                    End If
                Else
                    MsgBox("The items in list is not exist in sales invoicing." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    Return True
                End If
            Else
                MsgBox("The items in list is not exist in sales invoicing." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                Return True
            End If

        End If


        ' Reached only when every check passed.
        Return False
    End Function

    ''' <summary>
    ''' Replaces all stored detail rows of an entry with the current grid rows. It is called before
    ''' the header is written, so a failure here stops the save before the header changes.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)

        ' Emptied first, so that only the rows built below are written.
        Ds.Tables(0).Rows.Clear()

        ' LineMax starts at the highest Line value in the grid, and rows without a line number
        ' continue from it.
        Dim LineMax As Integer = DGV.Rows.Cast(Of DataGridViewRow)().Max(Function(r) r.Cells("Line").Value)

        Call (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow).ToList.ForEach( _
            Sub(r As DataGridViewRow)
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LineMax += 1 : r.Cells("Line").Value = LineMax
                End If

                Ds.Tables(0).Rows.Add(Num, r.Index + 1, r.Cells(0).Value, r.Cells(3).Value, _
                                      r.Cells(4).Value, r.Cells(2).Value, _
                                      r.Cells("Num").Value, ToDouble(r.Cells(9).Value, P_DEC_QTY_FUN), _
                                      ToDouble(r.Cells(10).Value, P_DEC_QTY_FUN), _
                                      r.Cells("Line").Value)
            End Sub)

        ' Removing the stored rows first means the adapter update only has to insert. Rows added
        ' to a DataTable are in the Added state, so Update sends them as inserts.
        DeleteTable("ame_ar_sm_det", New Object() {"var_id", "=", Num})

        ' The command builder gives Da(0) the insert command that Update needs.
        Dim Builder As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Runs after each navigation move. It reloads the grid for the id now in T_ID and sets the
    ''' menu state from L_STATUS.
    ''' </summary>
    Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("ame_ar_sm", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) = True Then
            ' Reads var_poid from the entry's detail rows.
            Dim Dt As DataTable = GetTable("ame_ar_sm_det", "var_poid", "int_poline", _
                                           New Object() {"var_id", "=", Num}, Nothing, "var_poid")
            ' Empty document ids are dropped before the list is passed to Load_Press.
            Call Load_Press((From r As DataRow In Dt.Rows Where NullOK(r(0)) <> "" Select CStr(r(0))).ToList)

            ' A loaded entry is in edit mode, so the next save updates it.
            M_SAVE.Tag = "SAVE" : BTN_GRID.Visible = False : Enable(True)
            ' Deleted entries keep their detail rows in the table, but the grid shows none.
            If L_STATUS.Text = "Deleted" Then DGV.Rows.Clear()
            MyAttachFile("AR_SM\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
        ' Runs even when the id is not found, so the menu is always brought into line with
        ' L_STATUS.
        MyStatus()
        ' Unticks every checkbox control hosted inside the grid after each load.
        Call (From c As Control In DGV.Controls Where TypeOf (c) Is CheckBox).ToList.ForEach(Sub(c As Control) CType(c, CheckBox).Checked = False)
    End Sub
    ''' <summary>
    ''' The menu items are on only for In Progress or Completed, compared without regard to case.
    ''' This overrides the menu part of Enable(True).
    ''' </summary>
    Sub MyStatus()
        Call EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_GEN)
        Select Case L_STATUS.Text.ToUpper
            Case "IN PROGRESS", "COMPLETED"
                Call EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_GEN)
        End Select
    End Sub
    ''' <summary>
    ''' Fills the grid from the procedure's first table for the given document ids, using the
    ''' current type's code, the entry id and T_CUR.
    ''' </summary>
    Public Overloads Sub Load_Press(ByVal Ls As List(Of String))
        Try
            Dim STR_CODE As String = ""
            Select Case C_TYPE.SelectedItem
                Case "AR-IN" : STR_CODE = "AR-SM-IN"
                Case "AR-RET" : STR_CODE = "AR-SM-RET"
                Case "AR-CN" : STR_CODE = "AR-SM-CN"
            End Select

            Dim DsOrder As DataSet = GetProcedure("AME_PRO_LOAD_ORDER", "P1", STR_CODE, _
                                              "P2", "'" & String.Join("','", Ls) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)

            ' With an empty list the grid is left empty.
            DGV.Rows.Clear()
            If Ls.Count > 0 Then
                DsOrder.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r As DataRow) DGV.Rows.Add(r.ItemArray))
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each navigation button calls its matching MOVE_ helper with the same query parts, and then
    ''' Pagination loads the grid for the id that ends up in T_ID.
    ''' </summary>
    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_N.Click, B_P.Click, B_L.Click, B_F.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Routes each menu item to its action.
    ''' </summary>
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, _
            M_DELETE.Click, M_PRINT.Click, M_CLOSE.Click, M_ATTACH.Click, M_GEN.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Call Click_Preview()
        ElseIf sender Is M_GEN Then
            Click_PO()
        ElseIf sender Is M_ATTACH Then
            Dim DIA As New MT.MT_UPLOAD
            With DIA
                .Param.Add("AR_SM")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' After the upload dialog closes, the attachment state on M_ATTACH is refreshed
                ' for this entry.
                MyAttachFile("AR_SM\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_CLOSE Then
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Reapplies the grid setup whenever the type changes. The arguments do not depend on the
    ''' chosen type.
    ''' </summary>
    Public Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            Call GridProperty("AR-SM", "AR-SM", DGV)
        End If
    End Sub
    ''' <summary>
    ''' Opens a DIALOG lookup for the button's field. An OK result copies the selected row into the
    ''' header controls.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ID.Click, B_CUS.Click, B_EMP.Click, B_SA.Click
        Try
            If sender Is B_ID Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_AR_SM"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Column 0 of the selected row is the entry id. Navigating to it goes
                        ' through ARR_INDEX and B_N like a save does.
                        Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(FrmRep.AR_SM) = INDEX_NUM("ame_ar_sm", r.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_CUS Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CUS.Text = r.Cells(0).Value : T_CUS_NAME.Text = r.Cells(1).Value
                    End If
                End With
            ElseIf sender Is B_EMP Then
                Dim DIA As New DIALOG
                With DIA
                    ' This lookup can also end with Yes, which starts the add-employee flow in
                    ' place of a pick.
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")

                    .ShowDialog()
                    Select Case .DialogResult
                        Case DialogResult.OK
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            T_EMP.Text = r.Cells(0).Value : T_EMP_NAME.Text = r.Cells(1).Value
                        Case DialogResult.Yes : MyAddNewEmployee()
                    End Select
                End With
            ElseIf sender Is B_SA Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_SHIP_ADDR"
                    .Pro_Param.Add(T_SA.Text.Trim)
                    .Pro_Param.Add("MT-CUS")
                    .Pro_Param.Add(T_CUS.Text.Trim)

                    .ShowDialog()

                    Select Case .DialogResult
                        Case DialogResult.OK
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            ' Column 0 is the address id, kept in TXT_HIDE(0), column 1 is its
                            ' name and column 2 its address text.
                            TXT_HIDE(0).Text = NullOK(r.Cells(0).Value) : T_SA.Text = NullOK(r.Cells(1).Value)
                            T_SA_NAME.Text = NullOK(r.Cells(2).Value)
                        Case DialogResult.Yes : MyAddNewShipAddress()
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Pressing Enter in a lookup text box opens a SHOW popup inside this form, just under the box
    ''' and as wide as the distance to the grid's right edge.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                    Handles T_CUS.KeyPress, T_EMP.KeyPress, _
                            T_ID.KeyPress, T_SA.KeyPress
        Try
            If e.KeyChar = ControlChars.Cr Then
                Dim tempForm As New SHOW
                tempForm.TopLevel = False
                tempForm.Pro_TextBox = sender
                tempForm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                With tempForm
                    .Location = New Drawing.Point(sender.Left, sender.Bottom - 1)
                End With
                tempForm.Width = DGV.Right - sender.Left
                With tempForm
                    Dim tempDGV As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    ' Every popup gets its own handlers for closing, picking by double-click or
                    ' Enter, and adding new.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler tempDGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler tempDGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    ' CTRL records the source box, so the shared handlers know which fields to
                    ' fill.
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "AME_PRO_DIALOG_AR_SM"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_EMP Then
                        CTRL = CTRL_KEYPRESS.T_EMP
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(T_EMP.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_SA Then
                        CTRL = CTRL_KEYPRESS.T_SA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_SHIP_ADDR"
                        .Pro_Param.Add(T_SA.Text.Trim)
                        .Pro_Param.Add("MT-CUS")
                        .Pro_Param.Add(T_CUS.Text.Trim)
                    End If
                    ' Temp_AddNew and DoubleClick_KeyPress later find the popup through
                    ' Me.Controls by the key "SHOW".
                    Controls.Add(tempForm)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' Tự đóng form popup và nhảy giá trị ngay khi chỉ có 1 kết quả trả về
                    Select Case .DGV.RowCount
                        ' With no match the popup closes with a warning. With exactly one match it
                        ' is picked at once, as if double-clicked.
                        Case 0
                            .Close() 'Không có giá trị nào phù hợp
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Record)
                        Case 1
                            DoubleClick_KeyPress(tempDGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' With the Tag set to "Description", opens the description editor on the current row's
    ''' Description cell and writes back the edited text on OK.
    ''' </summary>
    Private Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim r As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

            Select Case BTN_GRID.Tag
                Case "Description"
                    Dim DES As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    Dim DIA As New DESC(NullOK(DES.Value).TrimEnd)
                    If DIA.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DES.Value = DIA.T_DESC.Text.TrimEnd
                    End If
            End Select
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the popup and then opens the add flow for the box that opened it. Only T_EMP and T_SA
    ''' have one.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)
        Dim tempForm As Form = TryCast(Me.Controls("SHOW"), Form)
        tempForm.Close()
        Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_EMP : MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_SA : MyAddNewShipAddress()
        End Select
    End Sub
    ''' <summary>
    ''' Row and column index -1 are header clicks, which pick nothing.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Returns focus to the text box that opened the popup.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS : T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP : T_EMP.Focus()
            Case CTRL_KEYPRESS.T_SA : T_SA.Focus()
            Case Else : DGV.Focus() : DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the popup's selected row into the fields of the box recorded in CTRL and closes the
    ''' popup. With no selection the popup stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim tempForm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim tempDGV As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If tempDGV.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = tempDGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' Picking an entry id navigates to it the same way the B_ID lookup does.
                    ARR_INDEX(FrmRep.AR_SM) = INDEX_NUM("ame_ar_sm", row.Cells(0).Value, "")
                    B_N.PerformClick()
                    tempForm.Close()
                Case CTRL_KEYPRESS.T_CUS
                    T_CUS.Text = row.Cells(0).Value
                    T_CUS_NAME.Text = row.Cells(1).Value
                    tempForm.Close()
                Case CTRL_KEYPRESS.T_EMP
                    T_EMP.Text = row.Cells(0).Value
                    T_EMP_NAME.Text = row.Cells(1).Value
                    tempForm.Close()
                Case CTRL_KEYPRESS.T_SA
                    TXT_HIDE(0).Text = NullOK(row.Cells(0).Value)
                    T_SA.Text = NullOK(row.Cells(1).Value)
                    T_SA_NAME.Text = NullOK(row.Cells(2).Value)
                    tempForm.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' F5 opens the grid button's editor. For the "General Item Sale" type, Enter in columns 6 to
    ''' 13 jumps to the first cell of the last row.
    ''' </summary>
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : BTN_GRID.PerformClick()
            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"
                        If {6, 7, 8, 9, 10, 11, 12, 13}.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                        End If
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Committing right away on a column 11 click makes the checkbox change take effect at once, so
    ''' DGV_Changed runs without the user leaving the cell.
    ''' </summary>
    Private Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim IsTickColumn As Boolean
        If {11}.Contains(e.ColumnIndex) Then
            IsTickColumn = True
        End If
        If IsTickColumn = True Then
            DGV.EndEdit()
        End If
    End Sub
    ''' <summary>
    ''' Ticking column 11 fills the ship quantity with cell 5 minus cell 7 and the FOC with cell 6
    ''' minus cell 8. For example, 10 and 4 give 6 in cell 9. Unticking sets both to 0.
    ''' </summary>
    Private Sub DGV_Changed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            If e.ColumnIndex = 11 Then
                Dim r As DataGridViewRow = DGV.Rows(e.RowIndex)
                If r.Cells(11).Value = True Then
                    r.Cells(9).Value = ToDouble(r.Cells(5).Value - r.Cells(7).Value, P_DEC_QTY_FUN)
                    r.Cells(10).Value = ToDouble(r.Cells(6).Value - r.Cells(8).Value, P_DEC_QTY_FUN)
                Else
                    r.Cells(9).Value = CDbl(0)
                    r.Cells(10).Value = CDbl(0)
                End If
            End If
        End If
    End Sub


#Region " Biến "
    Private P_DEC_QTY_FUN As Integer = 5
    ''' <summary>
    ''' Da(0) and Ds.Tables(0) are set up in the constructor and used by Insert_Detail to write the
    ''' detail rows.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' Query parts that every navigation call passes to the MOVE_ helpers.
    ''' </summary>
    Dim TableName As String, Field As String, OrderBy As String, Cond() As Object, Ctr() As Control
    ''' <summary>
    ''' Four hidden text boxes, of which only index 0 is used here. It holds the ship address id.
    ''' </summary>
    Dim TXT_HIDE() As TextBox = New TextBox(3) {New TextBox, New TextBox, New TextBox, New TextBox}
    ''' <summary>
    ''' Identifies which text box opened the SHOW popup.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_CUS
        T_EMP
        T_SA
    End Enum
#End Region

#Region "Load"
    ''' <summary>
    ''' Only sets the form icon, since all other setup happens in the constructor.
    ''' </summary>
    Public Sub AR_SM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub
#End Region
End Class
