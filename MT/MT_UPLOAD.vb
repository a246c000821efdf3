Imports System.IO
Imports CustomClass

' The attachments of document Param(1) of module Param(0): the files of the folder AttachRoot\module\id. M_ADD
' copies the file named in T_FILE (B_BROWSE picks one) into it; M_DELETE removes the files selected in L_FILE.
Public Class MT_UPLOAD
    Inherits Form
    ''' <summary>
    ''' Param(0) is the module and Param(1) the document id; they are read only through Folder.
    ''' </summary>
    Public Param As New List(Of Object)
    Public T_FILE As New TextBox
    Public WithEvents B_BROWSE As New Button With {.Text = "File...", .AutoSize = True}
    Public L_FILE As New ListBox With {.SelectionMode = SelectionMode.MultiExtended}
    Public WithEvents M_ADD As New ToolStripMenuItem("Add"), M_DELETE As New ToolStripMenuItem("Delete")

    Public Sub New()
        Name = "MT_UPLOAD" : Text = "Attachments"
        AddFields(Build(Me, {M_ADD, M_DELETE}, L_FILE), B_BROWSE, T_FILE)
    End Sub

    ''' <summary>
    ''' The path is rebuilt on every use. For example, AttachRoot "attach" with Param {"AR-SM",
    ''' "SM001"} gives attach\AR-SM\SM001, relative to the current directory.
    ''' </summary>
    Private ReadOnly Property Folder As String
        Get
            Return Path.Combine(AttachRoot, NullOK(Param(0)), NullOK(Param(1)))
        End Get
    End Property

    Private Sub ShowFiles() Handles Me.Load
        L_FILE.Items.Clear()
        ' A missing folder just means no attachments. The list holds bare file names, so delete
        ' rebuilds each full path from Folder.
        If Directory.Exists(Folder) Then L_FILE.Items.AddRange(Directory.GetFiles(Folder).Select(AddressOf Path.GetFileName).ToArray)
    End Sub

    Private Sub B_BROWSE_Click() Handles B_BROWSE.Click
        Using D As New OpenFileDialog
            If D.ShowDialog = DialogResult.OK Then T_FILE.Text = D.FileName
        End Using
    End Sub

    Private Sub M_ADD_Click() Handles M_ADD.Click
        Dim Src = T_FILE.Text.Trim
        If Not File.Exists(Src) Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A14, "file") : T_FILE.Select() : Exit Sub
        ' CreateDirectory also creates any missing parent folders and does nothing if the folder
        ' already exists.
        Directory.CreateDirectory(Folder)
        ' With overwrite set to True, a file of the same name replaces the existing attachment.
        File.Copy(Src, Path.Combine(Folder, Path.GetFileName(Src)), True)
        T_FILE.Clear()
        ShowFiles()
    End Sub

    Private Sub M_DELETE_Click() Handles M_DELETE.Click
        Dim Names = L_FILE.SelectedItems.Cast(Of String).ToList
        ' Nothing is deleted unless at least one file is selected and the question is confirmed.
        If Names.Count = 0 OrElse Not Loading_Message(MSG_TYPE.Question, MSG_KEY.Deleting, "attachment", String.Join(", ", Names)) Then Exit Sub
        For Each N In Names : File.Delete(Path.Combine(Folder, N)) : Next
        ShowFiles()
    End Sub
End Class
