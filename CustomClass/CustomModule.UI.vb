Imports System.IO

' Helpers for controls and windows, and the filling of the lookup lists of DIALOG and SHOW.
Partial Public Module CustomModule
    ' The menu image that tells a document has attachments.
    Private ReadOnly AttachImage As Image = MakeAttachImage()

    ' Sets Enabled on controls and menu items.
    Public Sub EnableCtrl(Enable As Boolean, ParamArray Ctrls() As Object)
        For Each c In Ctrls : c.Enabled = Enable : Next
    End Sub

    ' Sets Visible on controls and menu items.
    Public Sub VisibleCtrl(Visible As Boolean, ParamArray Ctrls() As Object)
        For Each c In Ctrls : c.Visible = Visible : Next
    End Sub

    ' Empties the controls: texts blank, boxes unticked, grids without lines, dates today, combos unselected.
    Public Sub ClearCtrl(Ctrls As Control(), Optional Flag As Boolean = True)
        For Each c In Ctrls
            If TypeOf c Is DataGridView Then
                CType(c, DataGridView).Rows.Clear()
            ElseIf TypeOf c Is CheckBox Then
                CType(c, CheckBox).Checked = False
            ElseIf TypeOf c Is DateTimePicker Then
                CType(c, DateTimePicker).Value = Today
            Else
                If TypeOf c Is ComboBox Then CType(c, ComboBox).SelectedIndex = -1
                c.Text = ""
            End If
        Next
    End Sub

    ' Fills each combo with the system types of (ModuleId, its code), in their order.
    Public Sub LoadSysType(ModuleId As String, Combos As ComboBox(), Codes As String())
        For i = 0 To Combos.Length - 1
            Combos(i).Items.Clear()
            Combos(i).Items.AddRange(GetTable("ame_sys_type", "var_name", "int_order", {"var_module", "=", ModuleId, "AND", "var_code", "=", Codes(i)}).
                                     AsEnumerable.Select(Function(r) r(0)).ToArray)
        Next
    End Sub

    ' Shows on the menu whether the document's attachment folder (AttachRoot\Key) holds files.
    Public Sub MyAttachFile(Key As String, Status As String, Menu As ToolStripMenuItem)
        Dim p = Path.Combine(AttachRoot, Key.Replace("\"c, Path.DirectorySeparatorChar))
        Menu.Image = If(Directory.Exists(p) AndAlso Directory.EnumerateFiles(p).Any, AttachImage, Nothing)
    End Sub

    Private Function MakeAttachImage() As Image
        Dim b As New Bitmap(16, 16)
        Using g = Graphics.FromImage(b)
            g.FillRectangle(Brushes.SteelBlue, 3, 1, 10, 14)
        End Using
        Return b
    End Function

    ' The open MDI child of F with this Name and Tag, or Nothing.
    Public Function GetChild(Name As String, Tag As String) As Form
        If F Is Nothing Then Return Nothing
        Return F.MdiChildren.FirstOrDefault(Function(x) x.Name = Name AndAlso NullOK(x.Tag) = Tag)
    End Function

    ' Gives the form the application's icon (that of the main window).
    Public Sub MyIcon(Frm As Form)
        If F IsNot Nothing AndAlso F IsNot Frm Then Frm.Icon = F.Icon
    End Sub

    Public Sub TabPage_Remove(Tab As TabControl, Pages As TabPage())
        For Each p In Pages : Tab.TabPages.Remove(p) : Next
    End Sub

    ' Fills a lookup grid from the procedure with Param as P1..Pn, padding the parameters the routine
    ' declares beyond those given with NULL; full-row select, first row selected.
    Friend Sub LoadLookup(Grid As DataGridView, Procedure As String, Param As List(Of Object))
        Dim n = GetTable("information_schema.PARAMETERS", "PARAMETER_NAME", Nothing,
                         {"SPECIFIC_SCHEMA", "=", New MySql.Data.MySqlClient.MySqlConnectionStringBuilder(ConnectionString).Database,
                          "AND", "SPECIFIC_NAME", "=", Procedure, "AND", "ROUTINE_TYPE", "=", "PROCEDURE"}).Rows.Count
        Dim P As New List(Of Object)
        For i = 0 To n - 1
            P.Add("P" & (i + 1)) : P.Add(If(i < Param.Count, Param(i), DBNull.Value))
        Next
        With Grid
            .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .ReadOnly = True : .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Dim T = GetProcedure(Procedure, P.ToArray).Tables(0)
            For Each c As DataColumn In T.Columns : .Columns.Add(c.ColumnName, c.ColumnName) : Next
            For Each r As DataRow In T.Rows : .Rows.Add(r.ItemArray) : Next
            If .RowCount > 0 Then .CurrentCell = .Rows(0).Cells(0) : .Rows(0).Selected = True
        End With
    End Sub
End Module
