' The enums and name holders of the shared library. Several names share one value: the forms call the same
' message type, key, form or right under different names.
Partial Public Module CustomModule
    ''' <summary>
    ''' Loading_Message picks the icon by this value's position (0 Critical, 1 Information, 2
    ''' Question, 3 Exclamation), so every member must stay within 0 to 3; a Question always asks
    ''' Yes/No.
    ''' </summary>
    Public Enum MSG_TYPE
        [Error] = 0 : ERROR_MSG = 0 : Stop_Error = 0 : Err = 0 : Dia = 0 : Type1 = 0
        Information = 1 : Info = 1 : Alert = 1 : Type2 = 1 : MsgBox = 1
        Question = 2 : Message = 2
        Warning = 3 : Type8 = 3 : Mes = 3 : Show_Picture_Information = 3
    End Enum

    ''' <summary>
    ''' Loading_Message looks the text up by value, so aliases share one text; Deleting, Post,
    ''' Repost and Unpost ask Yes/No whatever the message type.
    ''' </summary>
    Public Enum MSG_KEY
        M001 = 0
        Deleted = 1
        M002 = 2
        Exists = 3
        Deleting = 5
        Error_ = 9 : Err_Sys = 9 : ErrorMessage = 9 : A5 = 9 : ERROR_MSG = 9 : General_Message = 9 : M010 = 9
        Failure = 9 : Error_Save = 9 : Message_NoInfor = 9
        A14 = 11 : INVALID_VALUE_FIELD = 11 : M044 = 11
        No_Record = 12 : Cancel = 12 : A13 = 12 : RECORD_NOT_ENCOUNTERED = 12
        A12 = 13 : ErrorEnough = 13
        A23 = 23 : REQUIRE_INPUT_VALUE_FIELD = 23
        Post = 30 : Repost = 31 : Unpost = 32
        Success = 33
        M113 = 113
    End Enum

    ''' <summary>
    ''' MoveTo parses the form's Name as a member name and uses the value as its ARR_INDEX slot,
    ''' which has 41 positions, so values must stay from 0 to 40; a form named AR_PY keeps its
    ''' position in slot 21.
    ''' </summary>
    Public Enum FrmRep
        None = 0 : All = 0 : Form = 0
        AR_IN = 14 : AR_RET = 17 : AR_CN = 18 : AR_SM = 20 : AR_PY = 21 : AR_RF = 22 : GL_JE = 31
        MT_EXC_RAT = 40
    End Enum

    ''' <summary>
    ''' MyPermission compares int_right with this number or -1, so the values are those stored in
    ''' ame_sys_right.
    ''' </summary>
    Public Enum Permission
        Inquiry = 0 : View = 0 : Read = 0 : UserView = 0
        Add = 1
        Edit = 2
        Delete = 3
        Report = 4
    End Enum

    ''' <summary>
    ''' MyLog writes the member's name, not its number, into var_module.
    ''' </summary>
    Public Enum ModuleType
        AR_PY
    End Enum

    Public Enum ActionType
        Add = 0 : Edit = 1 : Delete = 2 : Post = 3 : Unpost = 4
    End Enum

    Public Enum OFFSET
        _BOX = 0 : TWO = 1
    End Enum

    Public Enum Enum_People
        CUS = 0 : Customer = 0
        AP_ACC = 1
    End Enum

    ' Table names, used as text in SQL.
    Public Class Tbl
        Public Const ame_ar_in As String = "ame_ar_in"
        Public Const ame_mt_cus As String = "ame_mt_cus"
        Public Const ame_mt_pmt_meth As String = "ame_mt_pmt_meth"
        Public Const ame_mt_acc As String = "ame_mt_acc"
        Public Const ame_mt_emp As String = "ame_mt_emp"
        Public Const ame_mt_cla As String = "ame_mt_cla"
        Public Const ame_ar_py_det As String = "ame_ar_py_det"
        Public Const ame_ar_py_app As String = "ame_ar_py_app"
        Public Const ame_ar_py_ite As String = "ame_ar_py_ite"
        Public Const ame_ar_py_ite_app As String = "ame_ar_py_ite_app"
    End Class

    ' Column names, used as DataRow keys.
    Public Class Cn
        Public Const var_id As String = "var_id"
        Public Const int_status As String = "int_status"
    End Class
End Module
