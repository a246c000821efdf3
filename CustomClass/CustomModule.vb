' The shared library's module: its members are split over CustomModule.*.vb (Partial).
Partial Public Module CustomModule
    Public UID As String = ""
    Public AppMsg As String = ""
    Public F As Form
    Public ConnectionString As String = ""
    ' The root folder of the documents' attachments (a setting of the program).
    Public AttachRoot As String = "attach"
End Module
