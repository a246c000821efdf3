' Declares the form's WinForms controls, DataTables and working fields, plus a designer-style
' Dispose that frees the components container. Apart from Dispose, no logic runs here; the fields
' only hold state.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container released by Dispose; it stays Nothing unless something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents L_TOTAL_FUN As System.Windows.Forms.Label
    Friend WithEvents B_METH As System.Windows.Forms.Button
    Friend WithEvents T_METH As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox
    Friend WithEvents M_ITEM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_INVOICE As System.Windows.Forms.ToolStripMenuItem
    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean

    Dim FUN_AR_NET As Double

    Dim P_DEC_AMT_FOR As Integer
    Dim P_DEC_AMT_FUN As Integer
    Dim P_DEC_RATE_FOR As Integer



    ''' <summary>
    ''' Declared without bounds, so it is Nothing until it is sized by ReDim or assigned.
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet

    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    Dim Ctr() As Control
    ''' <summary>
    ''' WithEvents lets Handles clauses subscribe to these tables' events.
    ''' </summary>
    Public WithEvents DT_TEMP As DataTable
    Public WithEvents DT_APP_ITE_1 As DataTable
    Public WithEvents DT_APP_ITE_2 As DataTable

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Containers are disposed only on an explicit Dispose call (disposing True) and never
            ' when the call comes from the finalizer path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so base form disposal still runs even if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
