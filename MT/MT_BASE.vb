Imports CustomClass

' A master-data window: M_NEW starts a new record; M_SAVE refuses a blank id or name and an id in use, inserts
' the row (each field into its column) and closes with DialogResult.Yes. A list window shows the table's rows in
' DGV with the saved one current.
Public MustInherit Class MT_BASE
    Inherits Form
    Public WithEvents M_NEW As New ToolStripMenuItem("New") With {.ShortcutKeys = Keys.Control Or Keys.N}
    Public WithEvents M_SAVE As New ToolStripMenuItem("Save") With {.ShortcutKeys = Keys.Control Or Keys.S}
    Public T_ID As New TextBox, T_NAME As New TextBox
    ''' <summary>
    ''' DGV stays Nothing for windows built with List = False; ShowList runs only from paths where
    ''' DGV is set.
    ''' </summary>
    Public DGV As DataGridView
    Private ReadOnly TableName As String
    ''' <summary>
    ''' This is the caption-and-field table returned by Build; Field appends rows to it.
    ''' </summary>
    Private ReadOnly Box As TableLayoutPanel
    ''' <summary>
    ''' Holds the column-and-control pairs in the order they were added, which is the order the
    ''' insert uses.
    ''' </summary>
    Private ReadOnly Fields As New List(Of (Col As String, Ctl As Control))

    Protected Sub New(Title As String, Table As String, List As Boolean)
        ' Name comes from the runtime type, so an MT_ACC window is named "MT_ACC".
        Name = [GetType].Name : Text = Title : TableName = Table
        If List Then
            DGV = New DataGridView With {.ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                         .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
            DGV.Columns.Add("Id", "Id") : DGV.Columns.Add("Name", "Name")
        End If
        ' DGV must exist before Build so that Build can dock it, and Box must exist before the
        ' Field calls below.
        Box = Build(Me, {M_NEW, M_SAVE}, DGV)
        ' A subclass constructor body runs after this base constructor, so its own Field calls add
        ' rows after Id and Name.
        Field("Id", "var_id", T_ID) : Field("Name", "var_name", T_NAME)
        ' The empty id is one the save step never stores, so the loop makes no row current.
        If List Then ShowList("")
    End Sub

    Protected Sub Field(Caption As String, Column As String, Ctl As Control)
        AddFields(Box, Caption, Ctl)
        Fields.Add((Column, Ctl))
    End Sub

    ' A choice of the ids of a master table.
    Protected Shared Function Lookup(Table As String) As ComboBox
        Lookup = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        ' The ids are loaded once, when the window is created; ids added later only appear in a
        ' new window.
        Lookup.Items.AddRange(GetTable(Table, "var_id", "var_id").AsEnumerable.Select(Function(r) r(0)).ToArray)
    End Function

    Private Sub ShowList(Id As String)
        DGV.Rows.Clear()
        For Each r As DataRow In GetTable(TableName, "var_id, var_name", "var_id").Rows
            Dim i = DGV.Rows.Add(r.ItemArray)
            ' Making the saved row current brings it into view after a save.
            If r(0) = Id Then DGV.CurrentCell = DGV.Rows(i).Cells(0)
        Next
    End Sub

    Private Sub M_NEW_Click() Handles M_NEW.Click
        ' Clears every registered field, including the combo boxes and check boxes added by
        ' subclasses.
        ClearCtrl(Fields.Select(Function(f) f.Ctl).ToArray)
        T_ID.Select()
    End Sub

    Private Sub M_SAVE_Click() Handles M_SAVE.Click
        ' FirstOrDefault takes the first blank in array order, so a blank Id is reported before a
        ' blank Name.
        Dim Blank = {T_ID, T_NAME}.FirstOrDefault(Function(t) t.Text.Trim = "")
        If Blank IsNot Nothing Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.A14, If(Blank Is T_ID, "Id", "Name"))
            Blank.Select()
            Exit Sub
        End If
        ' When Exist reports the id, focus returns to T_ID and nothing is stored.
        If Exist(TableName, "var_id", {"var_id", "=", T_ID.Text.Trim}, {Text, T_ID.Text.Trim}, True) Then T_ID.Select() : Exit Sub
        ' SelectMany flattens the pairs into alternating column and value: Id "A1" and Name "Cash"
        ' give {"var_id", "A1", "var_name", "Cash"}. A check box passes its Boolean; any other
        ' control passes its trimmed Text.
        InsertTable(TableName, Fields.SelectMany(Function(f) {f.Col, If(TypeOf f.Ctl Is CheckBox, CObj(CType(f.Ctl, CheckBox).Checked), f.Ctl.Text.Trim)}).ToArray)
        If DGV IsNot Nothing Then ShowList(T_ID.Text.Trim)
        DialogResult = DialogResult.Yes
    End Sub
End Class
